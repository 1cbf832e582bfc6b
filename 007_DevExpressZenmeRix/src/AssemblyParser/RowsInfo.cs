/*
 * Holds per-table metadata sizing. TableInfo pairs a row count fixed at construction with a
 * settable Size, and TableRowsInfo wraps an array of them indexed by the numeric TableType value,
 * as filled by TablesReader.CalculateRows.
 */
namespace DevExpress.ZenmeRix.AssemblyParser {
    internal class TableInfo {
        private uint _RowsCount;
        private uint _Size;

        public TableInfo(uint rowsCount) {
            this._RowsCount = rowsCount;
        }
        public uint RowsCount { get { return _RowsCount; } }

        public uint Size {
            get { return _Size; }
            set { _Size = value; }
        }
    }
    internal class TableRowsInfo {
        TableInfo[] _Info;

        public TableRowsInfo(TableInfo[] info) {
            this._Info = info;
        }
        public TableInfo Get(TableType type) {
            return this[(int)type];
        }
        public TableInfo this[TableType type] {
            get { return this[(int)type]; }
        }
        /// <summary>
        /// No bounds or null check: an id outside the array throws IndexOutOfRangeException from
        /// the array itself.
        /// </summary>
        public TableInfo this[int id] {
            get { return _Info[id]; }
        }
        public int Count { get { return _Info.Length; } }
    }
}
