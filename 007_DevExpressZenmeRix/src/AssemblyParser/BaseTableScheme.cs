/*
 * Base for every metadata table scheme. A subclass either parses rows (ReadScheme returns one new
 * object per row, collected by ReadAllSchemes) or marks itself IsSkipped and reports a per-row
 * byte size so TablesReader can jump over the table. Row counts come from TableRowsInfo, looked up
 * by the subclass's TableType.
 */
namespace DevExpress.ZenmeRix.AssemblyParser {
    internal abstract class BaseTableScheme {
        protected BaseTableScheme() {
        }

        protected abstract BaseTableScheme ReadScheme(ByteReader reader, byte heapSize, TableRowsInfo rowsNumbers);
        internal abstract TableType TableType { get; }

        public virtual bool IsSkipped { get { return false; } }

        public virtual uint GetSkipSchemeSize(ByteReader reader, byte heapSize, TableRowsInfo rowsNumbers) {
            return 0;
        }
        public uint GetRowsNumber(TableRowsInfo rowsNumbers) {
            if(rowsNumbers == null)
                return 0;

            TableType type = TableType;
            return rowsNumbers[type].RowsCount;
        }
        /// <summary>
        /// Runs once per table on the registered prototype; each ReadScheme call advances the
        /// shared reader by one row, so rows land in rowList in stream order. rowList must not be
        /// null, and zero rows leaves it empty.
        /// </summary>
        internal void ReadAllSchemes(ByteReader reader, byte heapSize, TableRowsInfo rowsNumbers, TableSchemeList rowList) {
            if(reader == null)
                return;

            uint numberOfRows = GetRowsNumber(rowsNumbers);
            for(int i = 0; i < numberOfRows; i++) {
                BaseTableScheme row = ReadScheme(reader, heapSize, rowsNumbers);
                rowList.Add(row);
            }
        }

        public virtual bool IsNullSheme { get { return false; } }

        public virtual int Size(byte heapSize, TableRowsInfo rowsNumbers) {
            return 0;
        }
    }
}
