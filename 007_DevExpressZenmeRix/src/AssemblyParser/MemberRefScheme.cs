/*
 * Reads one MemberRef row: the owning class as a MemberRefParent coded index, a name string index
 * and a signature blob index.
 */
namespace DevExpress.ZenmeRix.AssemblyParser {
	// Ecma-335, II.22.25 MemberRef : 0x0A Partition II.22
	internal class MemberRefScheme : BaseTableScheme {
		uint _Class;
		uint _NameIndex;
		uint _Signature;

		/// <summary>
		/// The order of reads matches the row layout. The coded index width depends on rowsNumbers
		/// and the heap index widths on heapSize. A null reader returns null.
		/// </summary>
		protected override BaseTableScheme ReadScheme(ByteReader reader, byte heapSize, TableRowsInfo rowsNumbers) {
			if(reader == null)
				return null;
			MemberRefScheme row = new MemberRefScheme();
			row._Class = reader.ReadMemberRefParent(rowsNumbers);
			row._NameIndex = reader.ReadIndexForStringHeap(heapSize);
			row._Signature = reader.ReadIndexForBlobHeap(heapSize);
			return row;
		}

		public uint Class {
			get {
				return _Class;
			}
		}
		public uint NameIndex {
			get {
				return _NameIndex;
			}
		}
		public uint Signature {
			get {
				return _Signature;
			}
		}
		internal override TableType TableType {
			get {
				return TableType.MemberRef;
			}
		}
	}
}
