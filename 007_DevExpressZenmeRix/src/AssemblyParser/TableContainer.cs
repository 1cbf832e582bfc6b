/*
 * Gives indexed access to parsed table rows, one TableSchemeList per TableType value. Tables that
 * TablesReader skipped are null in the array; the TableType overloads treat that as empty or
 * missing, while the int overloads assume the table exists.
 */
namespace DevExpress.ZenmeRix.AssemblyParser {
    using System.Collections.Generic;
using System.ComponentModel;

    internal class TableContainer {
        private TableSchemeList[] _AllTables;
        public TableContainer(TableSchemeList[] allTables) {
            this._AllTables = allTables;
        }
        internal int GetNumberOfRows(TableType type) {
            TableSchemeList tables = GetTable(type);
            if(tables == null)
                return 0;
            return tables.Count;
        }
        internal BaseTableScheme GetRow(TableType type, int id) {
            TableSchemeList tables = GetTable(type);
            if(tables == null)
                return null;

            if(id >= tables.Count)
                return null;

            return tables[id];
        }
        /// <summary>
        /// Unlike GetRow(TableType, int), a null table throws here, and a negative id throws from
        /// the list indexer.
        /// </summary>
        internal BaseTableScheme GetRow(int type, int id) {
            TableSchemeList tables = _AllTables[type];
            if(id >= tables.Count)
                return null;

            return tables[id];
        }
        /// <summary>
        /// No range check at all; out-of-range ids surface as the list's
        /// ArgumentOutOfRangeException.
        /// </summary>
        internal BaseTableScheme GetRowFast(int type, int id) {
            TableSchemeList tables = _AllTables[type];
            return tables[id];
        }
        internal TableSchemeList GetRows(TableType type, int start, int end) {
            TableSchemeList tableList = GetTable(type);
            if(tableList == null)
                return null;

            TableSchemeList tables = tableList;
            if(start < 0 || start >= tables.Count)
                return null;

            // The end is inclusive and clamps to the last row when negative, past the end or not
            // greater than start; with 10 rows, (3, 5) yields rows 3 to 5, while (3, 0) or (3, 3)
            // yields rows 3 to 9.
            if(end < 0 || (end <= start || end >= tables.Count))
                end = tables.Count - 1;

            return tables.GetRange(start, end - start + 1);
        }
        internal TableSchemeList GetTable(TableType type) {
            return _AllTables[(int)type];
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        internal List<ISchemeList> AllSchemes {
            get {
                if(_AllTables == null)
                    return null;

                List<ISchemeList> allSchemes = new List<ISchemeList>();
                foreach(TableSchemeList scheme in _AllTables) {
                    if(scheme != null)
                        allSchemes.Add(scheme);
                }
                return allSchemes;
            }
        }
    }
}
