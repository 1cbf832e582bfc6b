/*
 * Reads one MethodSpec row: a generic method given as a MethodDefOrRef coded index and a blob heap
 * index for its instantiation signature.
 */
namespace DevExpress.ZenmeRix.AssemblyParser {
	// Ecma-335, II.22.29 MethodSpec : 0x2B
	internal class MethodSpecScheme : BaseTableScheme {
		uint _Method;
		uint _Instantiation;

		/// <summary>
		/// Returns the row width, which is the MethodDefOrRef width plus the blob index width. It
		/// must agree with the bytes ReadScheme consumes.
		/// </summary>
		public override uint GetSkipSchemeSize(ByteReader reader, byte heapSize, TableRowsInfo rowsNumbers) {
			uint size = reader.GetMethodDefOrRefSize(rowsNumbers);
			size += reader.GetIndexForBlobHeapSize(heapSize);
			return size;
		}
		protected override BaseTableScheme ReadScheme(ByteReader reader, byte heapSize, TableRowsInfo rowsNumbers) {
			if(reader == null)
				return null;
			MethodSpecScheme row = new MethodSpecScheme();
			// The width of this coded index depends on rowsNumbers.
			row._Method = reader.ReadMethodDefOrRef(rowsNumbers);
			row._Instantiation = reader.ReadIndexForBlobHeap(heapSize);
			return row;
		}

		public uint Instantiation {
			get {
				return _Instantiation;
			}
		}
		public uint Method {
			get {
				return _Method;
			}
		}
		internal override TableType TableType {
			get {
				return TableType.MethodSpec;
			}
		}
	}
}
