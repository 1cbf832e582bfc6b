/*
 * Describes the AssemblyProcessor table as skipped: TablesReader multiplies its row count by the
 * fixed four bytes from GetSkipSchemeSize and jumps over them, so ReadScheme, which returns null,
 * is not reached.
 */
namespace DevExpress.ZenmeRix.AssemblyParser {
    using System.Diagnostics.CodeAnalysis;

    [SuppressMessage("Microsoft.Naming", "CA1724:TypeNamesShouldNotMatchNamespaces")]
    internal class AssemblyProcessorScheme : BaseTableScheme {

        public override uint GetSkipSchemeSize(ByteReader reader, byte heapSize, TableRowsInfo rowsNumbers) {
            return 4;
        }

        public override bool IsSkipped { get { return true; } }

        protected override BaseTableScheme ReadScheme(ByteReader reader, byte heapSize, TableRowsInfo rowsNumbers) {
            return null;
        }

        internal override TableType TableType { get { return TableType.AssemblyProcessor; } }
    }
}
