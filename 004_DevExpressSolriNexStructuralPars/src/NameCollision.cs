using System;
using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A name that collides with none declared in a scope: the name itself when it is free, else the name with the
	/// first number (1, 2, ...) that makes it free.
	/// </summary>
	public static class NameCollision {
		/// <summary>
		/// Free among the names of the scope's elements of the type (the scope and all it holds).
		/// </summary>
		public static string GetUniqueName(LanguageElement scope, LanguageElementType type, string name) {
			HashSet<string> names = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
			CollectNames(scope, names, delegate(LanguageElement element) { return element.ElementType == type; });
			return MakeUnique(names, name);
		}
		/// <summary>
		/// Free among the names declared in the scope (the scope and all it holds); case counts when asked.
		/// </summary>
		public static string GetUniqueNameInsideScope(LanguageElement scope, string name, bool caseSensitive) {
			HashSet<string> names = new HashSet<string>(caseSensitive ? StringComparer.Ordinal : StringComparer.OrdinalIgnoreCase);
			CollectNames(scope, names, delegate(LanguageElement element) { return element.DeclaresIdentifier; });
			return MakeUnique(names, name);
		}
		/// <summary>
		/// Free among the names declared in the scope (a lite one read as its full-tree node), case not counting (as
		/// the refactoring service's default).
		/// </summary>
		public static string GetUniqueNameInsideScope(IElement scope, string name) {
			return GetUniqueNameInsideScope(scope == null ? null : scope.ToLanguageElement(), name, false);
		}
		static void CollectNames(LanguageElement element, HashSet<string> names, Predicate<LanguageElement> match) {
			if(element == null)
				return;
			if(match(element) && !string.IsNullOrEmpty(element.Name))
				names.Add(element.Name);
			foreach(object node in element.DetailNodes)
				CollectNames(node as LanguageElement, names, match);
			foreach(object node in element.Nodes)
				CollectNames(node as LanguageElement, names, match);
		}
		static string MakeUnique(HashSet<string> names, string name) {
			if(string.IsNullOrEmpty(name) || !names.Contains(name))
				return name;
			int index = 1;
			while(names.Contains(name + index))
				index++;
			return name + index;
		}
	}
}
