/*
 * Reads one NestedClass row, which is a pair of TypeDef indices: the nested type and the type that
 * encloses it.
 */
namespace DevExpress.ZenmeRix.AssemblyParser {
	/// <summary>
	/// Ecma-335, II.22.32 NestedClass: 0x29 Partition II.22
	/// </summary>
	internal class NestedClassScheme: BaseTableScheme {
		uint _NestedClass;
		uint _EnclosingClass;

		/// <summary>
		/// Both reads use the same TypeDef index width from rowsNumbers, and the nested class comes
		/// first in the row. A null reader returns null.
		/// </summary>
		protected override BaseTableScheme ReadScheme(ByteReader reader, byte heapSize, TableRowsInfo rowsNumbers) {
			if(reader == null)
				return null;
			NestedClassScheme row = new NestedClassScheme();
			row._NestedClass = reader.ReadTableIndex(TableType.TypeDef, rowsNumbers);
			row._EnclosingClass = reader.ReadTableIndex(TableType.TypeDef, rowsNumbers);
			return row;
		}

		public uint EnclosingClass {
			get {
				return _EnclosingClass;
			}
		}
		public uint NestedClass {
			get {
				return _NestedClass;
			}
		}
		internal override TableType TableType {
			get {
				return TableType.NestedClass;
			}
		}
	}
}
