/*
 * Reads one Module row, keeping the name string index and the Mvid guid index and reading past the
 * other columns.
 */
namespace DevExpress.ZenmeRix.AssemblyParser {
	// Ecma-335, II.22.30 Module : 0x00
	internal class ModuleScheme : BaseTableScheme {
		uint _NameIndex;
		uint _Mvid;

		protected override BaseTableScheme ReadScheme(ByteReader reader, byte heapSize, TableRowsInfo rowsNumbers) {
			if(reader == null)
				return null;
			ModuleScheme row = new ModuleScheme();
			reader.Skip(2);	//Generation 
			row._NameIndex = reader.ReadIndexForStringHeap(heapSize);
			row._Mvid = reader.ReadIndexForGuidHeap(heapSize);
			// EncId and EncBaseId are read only to advance the reader past them; their values are
			// discarded.
			reader.ReadIndexForGuidHeap(heapSize);	//EncId
			reader.ReadIndexForGuidHeap(heapSize);	//EncBaseId
			return row;
		}

		public uint Mvid {
			get {
				return _Mvid;
			}
		}
		public uint NameIndex {
			get {
				return _NameIndex;
			}
		}
		internal override TableType TableType {
			get {
				return TableType.Module;
			}
		}
	}
}
