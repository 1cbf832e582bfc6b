/*
 * Reads one Event row, keeping the event's name index and its type as a TypeDefOrRef coded index.
 */
namespace DevExpress.ZenmeRix.AssemblyParser {
	/// <summary>
	/// Ecma-335, II.22.13 Event : 0x14 Partition II.22
	/// </summary>
	internal class EventScheme : BaseTableScheme {
		uint _NameIndex;
		uint _EventType;

		protected override BaseTableScheme ReadScheme(ByteReader reader, byte heapSize, TableRowsInfo rowsNumbers) {
			if(reader == null)
				return null;
			EventScheme row = new EventScheme();
			// Skips the two-byte EventFlags column, which is not kept.
			reader.Skip(2);
			row._NameIndex = reader.ReadIndexForStringHeap(heapSize);
			// The width of this coded index depends on rowsNumbers.
			row._EventType = reader.ReadTypeDefOrRef(rowsNumbers);
			return row;
		}

		public uint EventType {
			get {
				return _EventType;
			}
		}
		public uint NameIndex {
			get {
				return _NameIndex;
			}
		}
		internal override TableType TableType {
			get {
				return TableType.Event;
			}
		}
	}
}
