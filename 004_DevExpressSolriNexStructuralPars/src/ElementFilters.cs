/*
 * Holds the kind tests on elements, plus one filter per common kind that wraps a test through
 * PredicateElementFilter. Every test returns false for null, because each one uses is, an as-cast
 * followed by a null check, or an explicit null check. Visibility is judged by the private helpers
 * IsPrivate and IsPublic, and each of them counts two MemberVisibility values as one level. The
 * filter fields are static readonly, so each is a single instance shared by every caller.
 */
namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The kinds of elements searches and lookups ask for: as tests (IsType, IsMember, ...) and as
	/// filters (Type, Member, ...) that accept the same elements.
	/// </summary>
	public static class ElementFilters {
		/// <summary>
		/// Each filter accepts exactly what the test it wraps accepts; IsEvent, IsConstructor and
		/// IsExternMember have no filter field here.
		/// </summary>
		public static readonly ElementFilterBase Type = new PredicateElementFilter(IsType);
		public static readonly ElementFilterBase Namespace = new PredicateElementFilter(IsNamespace);
		public static readonly ElementFilterBase TypeOrNamespace = new PredicateElementFilter(IsTypeOrNamespace);
		public static readonly ElementFilterBase Member = new PredicateElementFilter(IsMember);
		public static readonly ElementFilterBase Method = new PredicateElementFilter(IsMethod);
		public static readonly ElementFilterBase Property = new PredicateElementFilter(IsProperty);
		public static readonly ElementFilterBase Field = new PredicateElementFilter(IsField);
		public static readonly ElementFilterBase Local = new PredicateElementFilter(IsLocal);
		/// <summary>
		/// Members that are not private.
		/// </summary>
		public static readonly ElementFilterBase NonPrivateMember = new PredicateElementFilter(IsNonPrivateMember);
		/// <summary>
		/// Public methods without parameters (GetEnumerator()).
		/// </summary>
		public static readonly ElementFilterBase PublicParameterLessMethod = new PredicateElementFilter(IsPublicParameterLessMethod);

		public static bool IsType(IElement element) {
			// An element counts either by implementing ITypeElement or by its own
			// IsTypeDeclaration flag, so a type declaration that does not implement the interface
			// still passes.
			return element is ITypeElement || (element != null && element.IsTypeDeclaration);
		}
		public static bool IsNamespace(IElement element) {
			return element is INamespaceElement;
		}
		public static bool IsTypeOrNamespace(IElement element) {
			return IsType(element) || IsNamespace(element);
		}
		/// <summary>
		/// A member of a type, not a nested type.
		/// </summary>
		public static bool IsMember(IElement element) {
			// Goes by the element's own IsMember flag, whereas the visibility tests below require
			// IMemberElement.
			return element != null && element.IsMember;
		}
		public static bool IsMethod(IElement element) {
			return element is IMethodElement;
		}
		public static bool IsConstructor(IElement element) {
			IMethodElement method = element as IMethodElement;
			return method != null && method.IsConstructor;
		}
		public static bool IsProperty(IElement element) {
			return element is IPropertyElement;
		}
		public static bool IsEvent(IElement element) {
			return element is IEventElement;
		}
		public static bool IsField(IElement element) {
			IBaseVariable variable = element as IBaseVariable;
			// Fields and locals are both IBaseVariable; the variable's IsField and IsLocal flags
			// tell them apart.
			return variable != null && variable.IsField;
		}
		public static bool IsLocal(IElement element) {
			IBaseVariable variable = element as IBaseVariable;
			return variable != null && variable.IsLocal;
		}
		public static bool IsExternMember(IElement element) {
			IMemberElement member = element as IMemberElement;
			return member != null && member.IsExtern;
		}
		static bool IsNonPrivateMember(IElement element) {
			IMemberElement member = element as IMemberElement;
			return member != null && !IsPrivate(member.Visibility);
		}
		static bool IsPublicParameterLessMethod(IElement element) {
			IMethodElement method = element as IMethodElement;
			// A null parameter list counts as empty. A public GetEnumerator() passes, while a
			// protected one or a public Get(int) does not.
			return method != null && IsPublic(method.Visibility) && (method.Parameters == null || method.Parameters.Count == 0);
		}
		static bool IsPrivate(MemberVisibility visibility) {
			return visibility == MemberVisibility.Private || visibility == MemberVisibility.PrivateMember;
		}
		static bool IsPublic(MemberVisibility visibility) {
			return visibility == MemberVisibility.Public || visibility == MemberVisibility.PublicMember;
		}
		/// <summary>
		/// System.Void, the type of a method that returns nothing.
		/// </summary>
		public static bool IsVoidType(ITypeElement type) {
			// Uses an ordinal, case-sensitive comparison of the full name.
			return type != null && type.FullName == "System.Void";
		}
		/// <summary>
		/// A reference to the void type (void, System.Void).
		/// </summary>
		public static bool IsVoidTypeRef(ITypeReferenceExpression typeReference) {
			if(typeReference == null || typeReference.Name == null)
				return false;
			string name = typeReference.Name;
			// Matches exactly these three spellings, case-sensitively; VOID and
			// global::System.Void do not match.
			return name == "void" || name == "Void" || name == "System.Void";
		}
	}
}
