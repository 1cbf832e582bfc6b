/*
 * Reads one InterfaceImpl row, linking a TypeDef row to an implemented interface given as a
 * TypeDefOrRef coded index.
 */
namespace DevExpress.ZenmeRix.AssemblyParser {
	/// <summary>
	/// Ecma-335, II.22.23 InterfaceImpl : 0x09 Partition II.22
	/// </summary>
	internal class InterfaceImplScheme: BaseTableScheme {
		uint _Class;
		uint _Interface;

		/// <summary>
		/// Reads are in column order, and both widths depend on rowsNumbers. A null reader returns
		/// null.
		/// </summary>
		protected override BaseTableScheme ReadScheme(ByteReader reader, byte heapSize, TableRowsInfo rowsNumbers) {
			if(reader == null)
				return null;
			InterfaceImplScheme row = new InterfaceImplScheme();
			row._Class = reader.ReadTableIndex(TableType.TypeDef, rowsNumbers);
			row._Interface = reader.ReadTypeDefOrRef(rowsNumbers);
			return row;
		}

		public uint Class {
			get {
				return _Class;
			}
		}
		public uint Interface {
			get {
				return _Interface;
			}
		}
		internal override TableType TableType {
			get {
				return TableType.InterfaceImpl;
			}
		}
	}
}
