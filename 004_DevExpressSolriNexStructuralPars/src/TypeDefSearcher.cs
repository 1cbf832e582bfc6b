/*
 * Finds references to a variable flagged IsTypeDef. A candidate must pass the typedef test of
 * DeclarationTester and the inherited preconditions, and then its first resolved declaration is
 * compared with the target.
 */
namespace DevExpress.SolriNex.StructuralParser {
	public class TypeDefSearcher : SimpleSearcher {
		public TypeDefSearcher(ISourceTreeResolver resolver)
			: base(resolver) {
		}
		protected override bool IsValidElement(IElement element) {
			return DeclarationTester.IsSuitableForTypeDefReference(element);
		}
		public override bool Supports(IElement declaration) {
			if (!(declaration is IBaseVariable))
				return false;
			IBaseVariable declVar = (IBaseVariable)declaration;
			return declVar.IsTypeDef;
		}
		protected override bool CheckElement(IElement element, IElement declaration) {
			if (!CheckPreConditions(element, declaration))
				return false;
            // The direct cast relies on the preconditions having let only expressions through; a
            // null resolution below rejects the element.
            var expression = (IExpression)element;
            IElement declarationByElement = Resolver.FindFirstDeclaration(expression);
			if (declarationByElement == null)
				return false;
			return DeclarationsMatch(declaration, declarationByElement);
		}
	}
}
