/*
 * Describes the AssemblyRefProcessor table as skipped, so its rows are jumped over using the
 * per-row size below instead of being parsed.
 */
namespace DevExpress.ZenmeRix.AssemblyParser {
    using System.Diagnostics.CodeAnalysis;

    [SuppressMessage("Microsoft.Naming", "CA1724:TypeNamesShouldNotMatchNamespaces")]
    internal class AssemblyRefProcessorScheme : BaseTableScheme {

        public override uint GetSkipSchemeSize(ByteReader reader, byte heapSize, TableRowsInfo rowsNumbers) {
            uint skip = 4;
            // Four fixed bytes plus an AssemblyRef index sized from the row counts; with a
            // four-byte index a row is 8 bytes, so 3 rows skip 24.
            skip += reader.GetTableIndexSize(TableType.AssemblyRef, rowsNumbers);

            return skip;
        }

        public override bool IsSkipped { get { return true; } }

        protected override BaseTableScheme ReadScheme(ByteReader reader, byte heapSize, TableRowsInfo rowsNumbers) {
            return null;
        }

        internal override TableType TableType { get { return TableType.AssemblyRefProcessor; } }
    }
}
