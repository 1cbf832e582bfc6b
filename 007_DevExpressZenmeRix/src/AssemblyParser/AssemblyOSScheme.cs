/*
 * Describes the AssemblyOS table only so its rows can be stepped over: IsSkipped is true, so
 * TablesReader advances past row count × 12 bytes (three four-byte columns) and never calls
 * ReadScheme, which returns null.
 */
namespace DevExpress.ZenmeRix.AssemblyParser {
    using System.Diagnostics.CodeAnalysis;

    [SuppressMessage("Microsoft.Naming", "CA1724:TypeNamesShouldNotMatchNamespaces")]
    internal class AssemblyOSScheme : BaseTableScheme {

        public override uint GetSkipSchemeSize(ByteReader reader, byte heapSize, TableRowsInfo rowsNumbers) {
            return 4 + 4 + 4;
        }

        public override bool IsSkipped { get { return true; } }

        protected override BaseTableScheme ReadScheme(ByteReader reader, byte heapSize, TableRowsInfo rowsNumbers) {
            return null;
        }

        internal override TableType TableType { get { return TableType.AssemblyOS; } }
    }
}
