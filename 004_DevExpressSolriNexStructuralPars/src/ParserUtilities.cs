using System;
using System.Collections;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Tables of names that follow a language's case rule.
	/// </summary>
	public static class HashtableUtils {
		/// <summary>
		/// A table whose string keys match exactly, or without regard to case.
		/// </summary>
		public static Hashtable CreateHashtable(bool caseSensitive) {
			if(caseSensitive)
				return new Hashtable();
			return new Hashtable(StringComparer.OrdinalIgnoreCase);
		}
	}
	/// <summary>
	/// What the parser tells of an element: the type it declares, and whether it is a statement.
	/// </summary>
	public static class ParserUtils {
		/// <summary>
		/// The type reference of a declaration with a type (a method, variable, parameter, ...); null for others.
		/// </summary>
		public static TypeReferenceExpression GetElementType(LanguageElement element) {
			Member member = element as Member;
			return member != null ? member.MemberTypeReference : null;
		}
		public static string GetElementTypeName(LanguageElement element) {
			TypeReferenceExpression type = GetElementType(element);
			return type != null ? type.Name : null;
		}
		public static bool IsStatement(LanguageElement element) {
			return element is IStatement;
		}
	}
	/// <summary>
	/// Walks a subtree: the start element, then its detail nodes and nodes, depth first.
	/// </summary>
	public class SourceTreeEnumerator : IEnumerator {
		readonly LanguageElement _Start;
		IEnumerator _Elements;
		public SourceTreeEnumerator(LanguageElement start) {
			_Start = start;
			Reset();
		}
		public object Current {
			get { return _Elements.Current; }
		}
		public bool MoveNext() {
			return _Elements.MoveNext();
		}
		public void Reset() {
			_Elements = new ElementEnumerable(_Start, new Type[] { typeof(LanguageElement) }, true).GetEnumerator();
		}
	}
}
