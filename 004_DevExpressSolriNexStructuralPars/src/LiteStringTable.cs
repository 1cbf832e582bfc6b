/*
 * Two-way map between strings and consecutive Int32 indexes from 0, which lets the lite reader and
 * writer store strings as indexes. Each registered string is passed through
 * GlobalStringStorage.Intern, and the returned string is what gets stored.
 */
#region using directives

using System.Collections.Generic;

#endregion

namespace DevExpress.SolriNex.StructuralParser {
    internal class LiteStringTable {
        private Dictionary<string, int> _StringToIndex;
        private List<string> _IndexToString;
        private int _Index = -1;

        public LiteStringTable() {
            _StringToIndex = new Dictionary<string, int>();
            _IndexToString = new List<string>();
        }

        public int RegisterString(string value) {
            _Index++;

            string canonical = GlobalStringStorage.Intern(value);

            _StringToIndex.Add(canonical, _Index);
            _IndexToString.Add(canonical);

            return _Index;
        }

        public int IndexOf(string value) {
            // Null is never registered; it maps to -1, which GetString turns back into null.
            if (value == null)
                return -1;

            int result;
            if (_StringToIndex.TryGetValue(value, out result))
                return result;

            return RegisterString(value);
        }

        public string GetString(int index) {
            if (index == -1)
                return null;

            return _IndexToString[index];
        }

        public int Count {
            // _Index starts at -1, so an empty table has Count 0; after registering "a" and "b",
            // Count is 2.
            get { return _Index + 1; }
        }
    }
}
