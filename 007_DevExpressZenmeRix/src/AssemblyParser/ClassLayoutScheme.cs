/*
 * Treats the ClassLayout table as skipped, giving TablesReader a per-row size to step over instead
 * of parsing it.
 */
namespace DevExpress.ZenmeRix.AssemblyParser {
    using System.Diagnostics.CodeAnalysis;

    // CLI Partition 22.8
    [SuppressMessage("Microsoft.Naming", "CA1724:TypeNamesShouldNotMatchNamespaces")]
    internal class ClassLayoutScheme : BaseTableScheme {
        public override uint GetSkipSchemeSize(ByteReader reader, byte heapSize, TableRowsInfo rowsNumbers) {
            // Six fixed bytes plus a TypeDef index; with a two-byte index each row is 8 bytes, so
            // 10 rows skip 80.
            uint skip = 6;
            skip += reader.GetTableIndexSize(TableType.TypeDef, rowsNumbers);
            return skip;
        }

        public override bool IsSkipped { get { return true; } }

        protected override BaseTableScheme ReadScheme(ByteReader reader, byte heapSize, TableRowsInfo rowsNumbers) {
            return null;
        }

        internal override TableType TableType { get { return TableType.ClassLayout; } }
    }
}
