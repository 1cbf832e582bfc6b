namespace DevExpress.ZenmeRix.AssemblyParser {
	// Ecma-335, II.22.33 ParamPtr : 0x04
	/// <summary>
	/// Represented unnecessary table which needed to be skipped.
	/// </summary>
	internal class ParamPtrScheme : BaseTableScheme {
		/// <summary>
		/// A size of zero means no bytes are consumed per row for this table.
		/// </summary>
		public override uint GetSkipSchemeSize(ByteReader reader, byte heapSize, TableRowsInfo rowsNumbers) {
			return 0;
		}
		/// <summary>
		/// Marked skipped and null, so rows of this table are never decoded into objects.
		/// </summary>
		public override bool IsSkipped {
			get {
				return true;
			}
		}
		public override bool IsNullSheme {
			get {
				return true;
			}
		}
		protected override BaseTableScheme ReadScheme(ByteReader reader, byte heapSize, TableRowsInfo rowsNumbers) {
			return null;
		}
		internal override TableType TableType {
			get {
				return TableType.ParamPtr;
			}
		}
	}
}
