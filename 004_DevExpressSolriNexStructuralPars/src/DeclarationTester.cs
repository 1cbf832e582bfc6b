namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// What searches and the resolver ask of an element before they look it up: whether it can
	/// refer to a declaration of a kind, and whether it is a declaration itself.
	/// </summary>
	public static class DeclarationTester {
		/// <summary>
		/// A reference by name to a variable, field, property, event or method.
		/// </summary>
		public static bool IsElementReference(IElement element) {
			return element is IElementReferenceExpression || element is IMethodReferenceExpression;
		}
		/// <summary>
		/// A reference that can name a field (a delegate field may be called); a type name cannot.
		/// </summary>
		public static bool IsSuitableForFieldReference(IElement element) {
			return IsElementReference(element) && !(element is ITypeReferenceExpression);
		}
		/// <summary>
		/// A name that can stand for a type: a type reference, or a plain name a type is used by.
		/// </summary>
		public static bool IsTypeReference(IElement element) {
			return element is ITypeReferenceExpression || element is IElementReferenceExpression;
		}
		/// <summary>
		/// A typedef is used where a type is written.
		/// </summary>
		public static bool IsSuitableForTypeDefReference(IElement element) {
			return IsTypeReference(element);
		}
		/// <summary>
		/// The element can refer to the local (or parameter): a name not reached through a
		/// qualifier, written in the local's file no earlier than the local's own name.
		/// </summary>
		public static bool IsSuitableForLocalReference(ILocalDeclaration local, IElement element) {
			if (local == null || !IsElementReference(element))
				return false;
			IWithSource withSource = element as IWithSource;
			if (withSource != null && withSource.Source != null)
				return false;
			if (element.FirstFile != local.FirstFile)
				return true;
			TextRange declared = local.FirstNameRange;
			TextRange used = element.FirstRange;
			if (declared.IsEmpty || used.IsEmpty)
				return true;
			return !(used.Start < declared.Start);
		}
		public static bool IsConstructor(IElement declaration) {
			IMethodElement method = declaration as IMethodElement;
			return method != null && method.IsConstructor;
		}
		/// <summary>
		/// The element declares something a reference can find: a type, member, variable,
		/// parameter, namespace or alias.
		/// </summary>
		public static bool DeclarationIsValid(IElement element) {
			return element is IMemberElement || element is IBaseVariable || element is INamespaceElement || element is IAliasDeclaration;
		}
	}
}
