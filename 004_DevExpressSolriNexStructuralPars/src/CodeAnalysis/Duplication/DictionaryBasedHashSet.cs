/*
 * Keeps distinct items as the keys of a Dictionary whose values are always null. Adding, removing
 * and membership tests are key operations, and enumeration yields the keys in the dictionary's
 * order.
 */
using System.Collections;
using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser.CodeAnalysis.Duplication {
    public class DictionaryBasedHashSet<T> : IEnumerable<T> {
        private Dictionary<T, object> _Data;
        public DictionaryBasedHashSet() {
            _Data = new Dictionary<T, object>();
        }

        public DictionaryBasedHashSet(IEnumerable<T> items) {
            _Data = ConvertToDictionary(items);
        }

        static Dictionary<T, object> ConvertToDictionary(IEnumerable<T> elements) {
            Dictionary<T, object> result = new Dictionary<T, object>();
            // Dictionary.Add throws on a repeated or null item, so such a source sequence makes
            // construction fail rather than being collapsed.
            foreach (T item in elements)
                result.Add(item, null);
            return result;
        }

        public void Add(T item) {
            // Adding an item already present throws instead of being ignored.
            _Data.Add(item, null);
        }

        public void Remove(T item) {
            // Removing an absent item does nothing.
            _Data.Remove(item);
        }

        public bool Contains(T item) {
            return _Data.ContainsKey(item);
        }

        #region IEnumerable<T> Members

        public IEnumerator<T> GetEnumerator() {
            return _Data.Keys.GetEnumerator();
        }

        #endregion

        #region IEnumerable Members

        IEnumerator IEnumerable.GetEnumerator() {
            return GetEnumerator();
        }

        #endregion
    }
}
