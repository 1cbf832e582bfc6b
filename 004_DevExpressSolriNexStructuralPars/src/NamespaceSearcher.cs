/*
 * Matches reference expressions against a namespace declaration. After the name check it resolves
 * the expression's full signature and falls back to the resolver's declaration lookup when that
 * gives no namespace. The namespace found is then compared with the target through the inherited
 * DeclarationsMatch.
 */
namespace DevExpress.SolriNex.StructuralParser {
	public class NamespaceSearcher : SearcherBase {
		public NamespaceSearcher(ISourceTreeResolver resolver)
			: base(resolver) {
		}
		protected override bool CheckElement(IElement element, IElement declaration) {
			if (declaration == null || element == null)
				return false;
			if (!(element is IReferenceExpression))
				return false;
			if (!NamesMatch(element, declaration))
				return false;
			string fullSignature = string.Empty;
			if (element is IReferenceExpression)
				fullSignature = ((IReferenceExpression)element).FullSignature;
			if (fullSignature == null || fullSignature.Length == 0)
				return false;
			IElement resolvedNamespace = Resolver.ResolveFirst(element, fullSignature);
			// A null result and a non-namespace result both take the fallback; if the fallback
			// also gives no namespace, the element is rejected.
			if (resolvedNamespace == null || !(resolvedNamespace is INamespaceElement)) {
				resolvedNamespace = Resolver.FindFirstElementDeclaration(element);
				if (!(resolvedNamespace is INamespaceElement))
					return false;
			}
			return DeclarationsMatch(declaration, resolvedNamespace);
		}
		public override bool Supports(IElement declaration) {
			return (declaration is INamespaceElement);
		}
	}	
}
