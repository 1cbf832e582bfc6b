using System;
using System.Collections;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Objects stored by name (project symbols, metadata namespaces and types). Lookups are exact by
	/// default; a lookup that ignores case goes through a second table keyed by the upper-case
	/// name, built when first asked for and dropped on every change.
	/// </summary>
	public class HybridObjectStorage : IEnumerable {
		private Hashtable _Items = new Hashtable();
		private Hashtable _IgnoreCaseItems;

		public int Count { get { return _Items.Count; } }
		public ICollection Keys { get { return _Items.Keys; } }
		public ICollection Values { get { return _Items.Values; } }
		public object this[object key] {
			get { return key == null ? null : _Items[key]; }
			set {
				_Items[key] = value;
				_IgnoreCaseItems = null;
			}
		}

		Hashtable IgnoreCaseItems {
			get {
				if(_IgnoreCaseItems == null) {
					_IgnoreCaseItems = new Hashtable(_Items.Count, StringComparer.OrdinalIgnoreCase);
					// The first name added under a spelling wins when two differ only in case.
					foreach(DictionaryEntry entry in _Items) {
						string key = IgnoreCaseKey(entry.Key);
						if(!_IgnoreCaseItems.ContainsKey(key))
							_IgnoreCaseItems.Add(key, entry.Value);
					}
				}
				return _IgnoreCaseItems;
			}
		}
		static string IgnoreCaseKey(object key) {
			return Convert.ToString(key).ToUpperInvariant();
		}

		public void Add(object key, object value) {
			_Items.Add(key, value);
			_IgnoreCaseItems = null;
		}
		public void Remove(object key) {
			_Items.Remove(key);
			_IgnoreCaseItems = null;
		}
		public void Clear() {
			_Items.Clear();
			_IgnoreCaseItems = null;
		}
		public bool Contains(object key) {
			return key != null && _Items.ContainsKey(key);
		}
		/// <summary>
		/// The values stored, in no order.
		/// </summary>
		public System.Collections.Generic.IEnumerable<object> GetValues() {
			foreach(object value in _Items.Values)
				yield return value;
		}
		public bool ContainsKey(object key) {
			return Contains(key);
		}
		/// <summary>
		/// A name is stored, spelled as given or, ignoring case, otherwise.
		/// </summary>
		public bool Contains(string key, bool ignoreCase) {
			if(key == null)
				return false;
			return ignoreCase ? IgnoreCaseItems.Contains(IgnoreCaseKey(key)) : _Items.ContainsKey(key);
		}
		public object Get(string key) {
			return Get(key, false);
		}
		public object Get(string key, bool ignoreCase) {
			if(key == null)
				return null;
			if(!ignoreCase)
				return _Items[key];
			return IgnoreCaseItems[IgnoreCaseKey(key)];
		}
		/// <summary>
		/// The names stored, each spelling once when case is ignored.
		/// </summary>
		public string[] GetAllNames(bool caseSensitive) {
			ICollection keys = caseSensitive ? _Items.Keys : IgnoreCaseItems.Keys;
			string[] result = new string[keys.Count];
			int i = 0;
			foreach(object key in keys)
				result[i++] = Convert.ToString(key);
			return result;
		}
		/// <summary>
		/// The table behind the lookups: exact names, or, when case is ignored, upper-case names that any
		/// spelling finds.
		/// </summary>
		public Hashtable GetHashTable(bool isCaseSensitive) {
			return isCaseSensitive ? _Items : IgnoreCaseItems;
		}
		public IDictionaryEnumerator GetEnumerator() {
			return _Items.GetEnumerator();
		}
		IEnumerator IEnumerable.GetEnumerator() {
			return GetEnumerator();
		}
	}
}
