using System;
using System.Collections;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Tables keyed by names, compared as the language compares them.
	/// </summary>
	public static class HashtableUtils {
		public static Hashtable CreateHashtable(bool caseSensitive) {
			return caseSensitive ? new Hashtable(StringComparer.Ordinal) : new Hashtable(StringComparer.OrdinalIgnoreCase);
		}
	}
}
