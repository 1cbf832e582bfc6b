/*
 * Process-wide caches used while looking up attributes on parsed code elements. One table maps an
 * element to a table keyed by attribute full name, each entry holding the list of attribute
 * elements found for that name. The other maps a source file name to flags that mark attribute
 * names already seen in that file. Entries leave the caches only through ClearCache,
 * ClearFileCache or RenameFile.
 */
namespace DevExpress.SolriNex.Core.Testing {
	using System.Collections;
	using System.Collections.Generic;
	using DevExpress.SolriNex.StructuralParser;
	using DevExpress.SolriNex.Diagnostics.Core;

	public static class AttributeCache {
		/// <summary>
		/// Keyed by the element object itself, so lookups depend on that object's Equals and
		/// GetHashCode.
		/// </summary>
		private static Hashtable _ElementAttributesCache = new Hashtable();
		private static Hashtable _FilesAttributesCache = new Hashtable();

		private static string GetFileName(IAttributeElement element) {
			if (element == null || element.FirstFile == null) {
				return string.Empty;
			}
			return element.FirstFile.Name;
		}

		/// <summary>
		/// Returns null when the element has no first file, which makes HasInFileCache return false
		/// and AddToFileCache do nothing for such elements.
		/// </summary>
		private static Hashtable GetFileCache(IAttributeElement element) {
			string fileName = GetFileName(element);
			if (string.IsNullOrEmpty(fileName)) {
				return null;
			}
			return GetFileCache(fileName);
		}

		/// <summary>
		/// Creates and stores an empty table on first use, so it never returns null.
		/// </summary>
		private static Hashtable GetFileCache(string file) {
			Hashtable cache = _FilesAttributesCache[file] as Hashtable;
			if (cache == null) {
				cache = new Hashtable();
				_FilesAttributesCache[file] = cache;
			}
			return cache;
		}

		internal static List<IAttributeElement> GetCachedAttributes(IHasAttributes element, string attrFullName) {
			if (element == null) {
				return null;
			}
			Hashtable cache = _ElementAttributesCache[element] as Hashtable;
			if (cache == null) {
				return null;
			}
			// Null means nothing has been cached for this element and name; a stored list always
			// holds at least one attribute.
			return cache[attrFullName] as List<IAttributeElement>;
		}

		internal static void AddCachedAttribute(IHasAttributes element, string attrFullName, IAttributeElement attribute) {
			if (element == null || attribute == null) {
				return;
			}
			Hashtable cache = _ElementAttributesCache[element] as Hashtable;
			if (cache == null) {
				cache = new Hashtable();
				_ElementAttributesCache[element] = cache;
			}
			List<IAttributeElement> list = cache[attrFullName] as List<IAttributeElement>;
			if (list == null) {
				list = new List<IAttributeElement>();
				cache[attrFullName] = list;
			}
			// There is no duplicate check, so adding the same attribute twice stores it twice.
			list.Add(attribute);
		}

		internal static bool HasInFileCache(IAttributeElement element, string attributeName) {
			if (element == null || string.IsNullOrEmpty(attributeName)) {
				return false;
			}
			Hashtable cache = GetFileCache(element);
			if (cache == null) {
				return false;
			}
			return cache[attributeName] != null;
		}

		internal static void AddToFileCache(IAttributeElement element, string attributeName) {
			if (element == null || string.IsNullOrEmpty(attributeName)) {
				return;
			}
			Hashtable cache = GetFileCache(element);
			if (cache == null) {
				return;
			}
			cache[attributeName] = true;
		}

		public static void ClearCache() {
			_ElementAttributesCache.Clear();
			_FilesAttributesCache.Clear();
		}

		public static void ClearFileCache(string fileName) {
			// Setting the entry to null drops the file's flags, and the next GetFileCache for that
			// name starts with a new empty table.
			_FilesAttributesCache[fileName] = null;
		}

		public static void RenameFile(string oldName, string newName) {
			// If oldName had no table, GetFileCache creates an empty one, and that empty table is
			// what moves to newName.
			Hashtable cache = GetFileCache(oldName);
			if (cache == null) {
				return;
			}
			_FilesAttributesCache[oldName] = null;
			_FilesAttributesCache[newName] = cache;
		}
	}
}
