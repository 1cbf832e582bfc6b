namespace DevExpress.ZenmeRix.AssemblyParser {
	// Ecma-335, II.22.16 FieldLayout : 0x10
	/// <summary>
	/// Represented unnecessary table which needed to be skipped.
	/// </summary>
	internal class FieldLayoutScheme : BaseTableScheme {
		/// <summary>
		/// Returns the byte width of one row so the whole table can be stepped over without
		/// decoding it.
		/// </summary>
		public override uint GetSkipSchemeSize(ByteReader reader, byte heapSize, TableRowsInfo rowsNumbers) {
			// Offset is a fixed four-byte column; only the Field index width varies.
			uint size = 4;	//Offset
			size += reader.GetTableIndexSize(TableType.Field, rowsNumbers);
			return size;
		}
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
				return TableType.FieldLayout;
			}
		}
	}
}
