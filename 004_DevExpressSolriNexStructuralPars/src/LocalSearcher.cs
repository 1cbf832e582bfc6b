/*
 * Matches references to a local variable. A candidate must pass the local-reference suitability
 * test and share the local's name. It must also lie inside the local's parent and resolve back to
 * this same declaration through the resolver.
 */
using DevExpress.SolriNex.Core;
namespace DevExpress.SolriNex.StructuralParser {
	public class LocalSearcher : SearcherBase {
		public LocalSearcher(ISourceTreeResolver resolver)
			: base(resolver) {
		}
		protected override bool CheckElement(IElement element, IElement declaration) {
			if(declaration == null || element == null)
				return false;
			if(!DeclarationTester.IsSuitableForLocalReference((ILocalDeclaration)declaration, element))
				return false;
			if(!NamesMatch(element, declaration))
				return false;
			if(!element.IsParentedBy(SourceModelUtils.GetParent(declaration)))
				return false;
			IElement link = Resolver.FindLocalDeclaration(element);
			return DeclarationsMatch(declaration, link);
		}
		public override bool Supports(IElement declaration) {
			IBaseVariable variable = declaration as IBaseVariable;
			if(variable == null)
				return false;
			return variable.IsLocal;
		}
	}
}
