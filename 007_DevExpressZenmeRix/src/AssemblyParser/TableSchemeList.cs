/*
 * Ordered list of parsed rows for one metadata table, filled in stream order and read by index or
 * by a typed cast.
 */
namespace DevExpress.ZenmeRix.AssemblyParser {
    using System;
    using System.Collections.Generic;
using System.ComponentModel;

    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Naming", "CA1710:IdentifiersShouldHaveCorrectSuffix")]
    internal class TableSchemeList : ISchemeList {
        List<BaseTableScheme> _AllRows;

        public TableSchemeList() {
            _AllRows = new List<BaseTableScheme>();
        }
        public void Add(BaseTableScheme row) {
            _AllRows.Add(row);
        }
        public void AddRange(IEnumerable<BaseTableScheme> range) {
            _AllRows.AddRange(range);
        }
        /// <summary>
        /// The second argument is passed to List.GetRange as an element count, so TableContainer
        /// supplies end - start + 1 rather than an end index.
        /// </summary>
        public TableSchemeList GetRange(int start, int end) {
            TableSchemeList list = new TableSchemeList();
            List<BaseTableScheme> internalList = _AllRows.GetRange(start, end);
            list.AddRange(internalList);
            return list;
        }
        public T Get<T>(int index) where T : BaseTableScheme {
            return (T)_AllRows[index];
        }
        public BaseTableScheme Get(int index) {
            return _AllRows[index];
        }
        public int Count { get { return _AllRows.Count; } }

        public BaseTableScheme this[int index] { get { return _AllRows[index]; } }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public int CountScheme { get { return _AllRows.Count; } }

        /// <summary>
        /// Derived from the first row, so it assumes every row in the list shares one table type;
        /// an empty list yields -1.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public int Type {
            get {
                if(_AllRows == null || _AllRows.Count == 0)
                    return -1;
                var tableScheme = _AllRows[0];
                return (int)tableScheme.TableType;
            }
        }
    }
}
