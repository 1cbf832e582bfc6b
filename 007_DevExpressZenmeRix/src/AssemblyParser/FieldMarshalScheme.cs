namespace DevExpress.ZenmeRix.AssemblyParser {
	// Ecma-335, II.22.17 FieldMarshal : 0x0D
	/// <summary>
	/// Represented unnecessary table which needed to be skipped.
	/// </summary>
	internal class FieldMarshalScheme : BaseTableScheme {
		/// <summary>
		/// Returns one row's width for skipping: a HasFieldMarshal coded index followed by a blob
		/// heap index.
		/// </summary>
		public override uint GetSkipSchemeSize(ByteReader reader, byte heapSize, TableRowsInfo rowsNumbers) {
			uint size = reader.GetHasFieldMarshalSize(rowsNumbers);
			size += reader.GetIndexForBlobHeapSize(heapSize);
			return size;
		}
		/// <summary>
		/// Marked skipped, so this table is stepped over by size rather than decoded.
		/// </summary>
		public override bool IsSkipped {
			get {
				return true;
			}
		}
		protected override BaseTableScheme ReadScheme(ByteReader reader, byte heapSize, TableRowsInfo rowsNumbers) {
			return null;
		}
		internal override TableType TableType {
			get {
				return TableType.FieldMarshal;
			}
		}
	}
}
