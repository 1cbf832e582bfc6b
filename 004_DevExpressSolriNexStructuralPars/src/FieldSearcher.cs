/*
 * Matches references to non-local, non-parameter, non-typedef variables and to enum elements
 * through the simple-searcher path. CompareDeclarations treats a field and its extern prototype as
 * the same declaration.
 */
using DevExpress.SolriNex.Core;
namespace DevExpress.SolriNex.StructuralParser {
	public class FieldSearcher : SimpleSearcher {
		public FieldSearcher(ISourceTreeResolver resolver)
			: base(resolver) {
		}
		#region Implementation
		bool IsFieldPrototype(IElement element) {
			IFieldElement field = element as IFieldElement;
			return field != null && field.IsExtern;
		}
		/// <summary>
		/// When exactly one side is an extern prototype, the other side is first mapped to its
		/// prototype, so a definition and its extern declaration compare equal. If no prototype is
		/// found, or neither side is extern, the two are compared directly. The casts require the
		/// non-prototype side to be an IBaseVariable.
		/// </summary>
		bool CompareDeclarations(IElement first, IElement second) {
			if(first == null || second == null)
				return false;
			if(IsFieldPrototype(first) && IsFieldPrototype(second))
				return DeclarationsMatch(first, second);
			if(IsFieldPrototype(first)) {
				IFieldElement prototype2 = Resolver.FindPrototype((IBaseVariable)second);
				if(prototype2 != null)
					return DeclarationsMatch(first, prototype2);
			}
			if(IsFieldPrototype(second)) {
				IFieldElement prototype1 = Resolver.FindPrototype((IBaseVariable)first);
				if(prototype1 != null)
					return DeclarationsMatch(prototype1, second);
			}
			return DeclarationsMatch(first, second);
		}
		protected override bool IsValidElement(IElement element) {
			return DeclarationTester.IsSuitableForFieldReference(element);
		}
		#endregion
		protected override bool CheckElement(IElement element, IElement declaration) {
			return CheckSimpleElement(element, declaration, new CheckElementHandler(CompareDeclarations));
		}
		public override bool Supports(IElement declaration) {
			if(declaration is IBaseVariable) {
				IBaseVariable variable = (IBaseVariable)declaration;
				// A local, parameter or typedef variable falls through to the enum-element test
				// below.
				bool temp = !variable.IsLocal && !variable.IsParameter && !variable.IsTypeDef;
				if(temp)
					return true;
			}
			return declaration is IEnumElement;
		}
	}
}
