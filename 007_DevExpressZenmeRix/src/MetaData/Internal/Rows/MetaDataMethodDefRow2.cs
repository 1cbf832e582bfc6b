/*
 * Extends the method row with the method's generic parameter tokens, read from the table stream by
 * this row's ID and converted through RowHelper. Each load variant calls the base load first and
 * loads the generic parameters only afterwards. For the filtered loads, this happens only when the
 * base accepted the row.
 */
using System.Collections.Generic;
using DevExpress.ZenmeRix.AssemblyParser;
using DevExpress.ZenmeRix.MetaData.Interop;
using DevExpress.ZenmeRix.MetaData.InternalHelpers;

namespace DevExpress.ZenmeRix.MetaData.Internal.Rows {
    internal class MetaDataMethodDefRow2 : MetaDataMethodDefRow {
        private uint[] m_GenericArguments;
        public MetaDataMethodDefRow2(MetaDataTable table, int id, MetaDataScope scope, TableContainer tableContainer)
            : base(table, id, scope, tableContainer) {
        }
        private void LoadGenericArguments() {
            m_GenericArguments = GetGenericArguments();
        }
        private uint[] GetGenericArguments() {
            TableStream tableStream = Scope.MetaData.TableStream;
            // A null list from the table stream becomes an empty array in the conversion.
            List<uint> genericArguments = tableStream.MethodGenericArguments((uint)ID);
            uint[] result = RowHelper.GenericArgumentsConvert(genericArguments);
            return result;
        }
        public override bool LoadWithoutPrivateData() {
            // A rejected row returns false without its generic parameters being loaded.
            if(!base.LoadWithoutPrivateData())
                return false;
            LoadGenericArguments();
            return true;
        }
        public override bool LoadWithoutInternalData() {
            if(!base.LoadWithoutInternalData())
                return false;
            LoadGenericArguments();
            return true;
        }
        internal override void LoadData() {
            base.LoadData();
            LoadGenericArguments();
        }
        public override uint[] GenericArguments { get { return m_GenericArguments; } }

    }
}
