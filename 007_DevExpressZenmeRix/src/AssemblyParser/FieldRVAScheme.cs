namespace DevExpress.ZenmeRix.AssemblyParser {
	// Ecma-335, II.22.18 FieldRVA : 0x1D
	/// <summary>
	/// Represented unnecessary table which needed to be skipped.
	/// </summary>
	internal class FieldRVAScheme : BaseTableScheme {
		/// <summary>
		/// Returns one row's width for skipping: a four-byte RVA plus a Field index sized by the
		/// Field row count.
		/// </summary>
		public override uint GetSkipSchemeSize(ByteReader reader, byte heapSize, TableRowsInfo rowsNumbers) {
			uint size = 4;	//RVA
			size += reader.GetTableIndexSize(TableType.Field, rowsNumbers);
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
				return TableType.FieldRVA;
			}
		}
	}
}
