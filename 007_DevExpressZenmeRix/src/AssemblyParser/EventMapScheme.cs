/*
 * Reads one EventMap row, pairing a TypeDef index with the first row of its run in the Event
 * table. Through IMappingScheme, Start exposes that first row so generic mapping code can treat
 * EventMap like the other map tables.
 */
namespace DevExpress.ZenmeRix.AssemblyParser {
	/// <summary>
	/// Ecma-335, II.22.12 EventMap : 0x12 Partition II.22
	/// </summary>
	internal class EventMapScheme : BaseTableScheme, IMappingScheme {
		uint _Parent;
		uint _EventList;

		protected override BaseTableScheme ReadScheme(ByteReader reader, byte heapSize, TableRowsInfo rowsNumbers) {
			if(reader == null)
				return null;
			EventMapScheme row = new EventMapScheme();
			row._Parent = reader.ReadTableIndex(TableType.TypeDef, rowsNumbers);
			// The width of each index comes from rowsNumbers, so the same call can consume two or
			// four bytes.
			row._EventList = reader.ReadTableIndex(TableType.Event, rowsNumbers);
			return row;
		}

		public uint EventList{
			get{
				return _EventList;
			}
		}
		public uint Parent {
			get {
				return _Parent;
			}
		}
		uint IMappingScheme.Parent {
			get {
				return Parent;
			}
		}
		/// <summary>
		/// Start is the EventList value; per Ecma-335 the run ends where the next EventMap row's
		/// list begins.
		/// </summary>
		uint IMappingScheme.Start {
			get {
				return _EventList;
			}
		}
		internal override TableType TableType {
			get {
				return TableType.EventMap;
			}
		}
	}
}
