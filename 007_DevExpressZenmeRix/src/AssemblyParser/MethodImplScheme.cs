/*
 * Describes a MethodImpl row only so that it can be stepped over: it is flagged as skipped and
 * ReadScheme returns no row.
 */
namespace DevExpress.ZenmeRix.AssemblyParser {
	/// <summary>
	/// Ecma-335, II.22.27 MethodImpl : 0x19 Partition II.22
	/// </summary>
	internal class MethodImplScheme: BaseTableScheme {
		/// <summary>
		/// The row width is the TypeDef index width plus two MethodDefOrRef coded index widths, one
		/// each for MethodBody and MethodDeclaration.
		/// </summary>
		public override uint GetSkipSchemeSize(ByteReader reader, byte heapSize, TableRowsInfo rowsNumbers) {
			uint size = reader.GetTableIndexSize(TableType.TypeDef, rowsNumbers);
			size += reader.GetMethodDefOrRefSize(rowsNumbers);
			size += reader.GetMethodDefOrRefSize(rowsNumbers);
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
				return TableType.MethodImpl;
			}
		}
	}
}
