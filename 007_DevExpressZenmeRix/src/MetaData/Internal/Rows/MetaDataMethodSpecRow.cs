/*
 * Represents a MethodSpec table row whose LoadData reads no columns, so the row carries only what
 * its base class holds.
 */
using DevExpress.ZenmeRix.AssemblyParser;
using DevExpress.ZenmeRix.MetaData.Interop;
using DevExpress.ZenmeRix.MetaData.Internal.Signatures;
using DevExpress.ZenmeRix.MetaData.InternalHelpers;

namespace DevExpress.ZenmeRix.MetaData.Internal.Rows {
    internal class MetaDataMethodSpecRow : MetaDataTableRow {
        public MetaDataMethodSpecRow(MetaDataTable table, int id, MetaDataScope scope, TableContainer tableContainer)
            : base(table, id, scope, tableContainer) {
        }
        internal override void LoadData() {

        }
    }
}
