namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// What a walk up the tree for using declarations (C++ using namespace N; using N::x;) stops
	/// at: the declarations, and the method, property, type and namespace that bound their scope.
	/// </summary>
	public class UsingDeclarationFilter : ElementFilterBase {
		public override bool Apply(IElement element) {
			return element is IUsingDeclarationStatement || element is IMethodElement || element is IPropertyElement
				|| element is ITypeElement || element is INamespaceElement;
		}
	}
}
