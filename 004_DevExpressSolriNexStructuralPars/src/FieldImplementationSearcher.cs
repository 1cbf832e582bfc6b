/*
 * Finds variables that implement a field declaration. A candidate must be a variable whose
 * signature name matches the declaration. The declaration must also be among the field prototypes
 * the resolver finds for that variable, so a variable with no prototypes never matches.
 */
using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.StructuralParser {
	public class FieldImplementationSearcher : SearcherBase {
		public FieldImplementationSearcher(ISourceTreeResolver resolver)
			: base(resolver) {
		}
		protected override bool CheckElement(IElement element, IElement declaration) {
			if(element == null || declaration == null)
				return false;
			IBaseVariable variable = element as IBaseVariable;
			if(variable == null)
				return false;
			string name = LiteModelUtils.GetSignaturePart(element, true, false);
			if(!NamesMatch(declaration, name))
				return false;
			IFieldElement[] prototypes = Resolver.FindPrototypes(variable);
			if(prototypes == null || prototypes.Length == 0)
				return false;
			return DeclarationsMatch(declaration, prototypes);
		}
		public override bool Supports(IElement declaration) {
			return declaration is IFieldElement;
		}
	}
}
