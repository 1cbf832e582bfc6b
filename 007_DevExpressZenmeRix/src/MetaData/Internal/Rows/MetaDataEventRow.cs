/*
 * Loads one Event table row. The name comes from the strings heap and the type from a coded
 * TypeDefOrRef index. The add, remove and fire accessor method tokens come from the table stream.
 * LoadData reads everything unconditionally. The two visibility-filtered loads first ask the
 * accessor container whether the event is visible in this scope and skip the row otherwise.
 */
using DevExpress.ZenmeRix.AssemblyParser;
using DevExpress.ZenmeRix.MetaData.Interop;

namespace DevExpress.ZenmeRix.MetaData.Internal.Rows {
    internal class MetaDataEventRow : MetaDataTableRow, IVisibilityRow {
        private string m_Name;
        private uint m_Type;
        private uint m_AddMethod;
        private uint m_RemoveMethod;
        private uint m_FireMethod;

        public MetaDataEventRow(MetaDataTable table, int id, MetaDataScope scope, TableContainer tableContainer)
            : base(table, id, scope, tableContainer) {
        }

        /// <summary>
        /// Returns false before LoadCore runs when the accessors are not visible, so a rejected row
        /// gets no name or type. The accessor fields keep whatever GetAccessorsIfVisible wrote.
        /// </summary>
        public bool LoadWithoutInternalData() {
            EventContainer events = GetEventAccessors();
            m_AddMethod = 0;
            m_RemoveMethod = 0;
            m_FireMethod = 0;
            if(!events.GetAccessorsIfVisible(out m_AddMethod, out m_RemoveMethod, out m_FireMethod, Scope))
                return false;
            LoadCore();
            return true;
        }
        /// <summary>
        /// Performs the same steps as LoadWithoutInternalData, with the same visibility call.
        /// </summary>
        public bool LoadWithoutPrivateData() {
            EventContainer events = GetEventAccessors();
            m_AddMethod = 0;
            m_RemoveMethod = 0;
            m_FireMethod = 0;
            if(!events.GetAccessorsIfVisible(out m_AddMethod, out m_RemoveMethod, out m_FireMethod, Scope))
                return false;
            LoadCore();
            return true;
        }
        internal override void LoadData() {
            LoadCore();
            EventContainer events = GetEventAccessors();
            m_AddMethod = 0;
            m_RemoveMethod = 0;
            m_FireMethod = 0;
            events.GetAccessors(out m_AddMethod, out m_RemoveMethod, out m_FireMethod);
        }
        private void LoadCore() {
            EventScheme data = GetRowData(CorTokenType.Event) as EventScheme;
            uint nameIndex = data.NameIndex;
            m_Name = GetStringsHeapItem(nameIndex);
            uint eventType = data.EventType;
            m_Type = MetaDataToken.TokenFromCodedToken(eventType, CodedTypeDefOrRefOrSpecBits);
        }
        /// <summary>
        /// Looks up the accessors by this row's ID in the table stream of the scope's metadata.
        /// </summary>
        private EventContainer GetEventAccessors() {
            TableStream tableStream = Scope.MetaData.TableStream;
            return tableStream.EventAccessors((uint)ID);
        }
        public string Name { get { return m_Name; } }
        public uint Type { get { return m_Type; } }
        public uint AddMethod { get { return m_AddMethod; } }
        public uint RemoveMethod { get { return m_RemoveMethod; } }
        public uint FireMethod { get { return m_FireMethod; } }
    }
}
