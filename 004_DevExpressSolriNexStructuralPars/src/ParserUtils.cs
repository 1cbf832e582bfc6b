namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Questions any language's tree answers alike: the type an element declares, and whether it is a
	/// statement.
	/// </summary>
	public static class ParserUtils {
		/// <summary>
		/// The type a member, variable or parameter is declared with (a method's return type); a
		/// type reference is its own type; null for other elements.
		/// </summary>
		public static TypeReferenceExpression GetElementType(LanguageElement element) {
			Member member = element as Member;
			if (member != null)
				return member.MemberTypeReference;
			return element as TypeReferenceExpression;
		}
		/// <summary>
		/// The name of that type, with its qualifiers and type arguments; null when there is none.
		/// </summary>
		public static string GetElementTypeName(LanguageElement element) {
			TypeReferenceExpression type = GetElementType(element);
			return type == null ? null : type.FullSignature;
		}
		public static bool IsStatement(LanguageElement element) {
			return element is Statement;
		}
	}
}
