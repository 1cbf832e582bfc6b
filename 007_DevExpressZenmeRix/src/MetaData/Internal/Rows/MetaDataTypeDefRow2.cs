/*
 * Adds the type's generic parameter tokens to the type row by overriding the base class's
 * LoadAdditionalData hook. The hook fetches the list from the table stream by this row's ID and
 * converts each rid to a GenericParam token.
 */
using System.Collections.Generic;
using DevExpress.ZenmeRix.AssemblyParser;
using DevExpress.ZenmeRix.MetaData.Interop;

namespace DevExpress.ZenmeRix.MetaData.Internal.Rows {
    internal class MetaDataTypeDefRow2 : MetaDataTypeDefRow {
        private uint[] m_GenericArguments;
        public MetaDataTypeDefRow2(MetaDataTable table, int id, MetaDataScope scope, TableContainer tableContainer)
            : base(table, id, scope, tableContainer) {
        }
        private void LoadGenericArguments() {
            m_GenericArguments = GetGenericArguments();
        }
        private uint[] GetGenericArguments() {
            TableStream tableStream = Scope.MetaData.TableStream;
            // A null list becomes an empty array, so GenericArguments is non-null once the hook
            // has run.
            List<uint> genericArguments = tableStream.TypeGenericArguments((uint)ID);
            uint[] result = RowHelper.GenericArgumentsConvert(genericArguments);
            return result;
        }
        protected override void LoadAdditionalData() {
            LoadGenericArguments();
        }
        public override uint[] GenericArguments { get { return m_GenericArguments; } }
    }
}
