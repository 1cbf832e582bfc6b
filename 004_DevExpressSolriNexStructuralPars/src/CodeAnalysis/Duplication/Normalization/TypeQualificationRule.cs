/*
 * Replaces type references, and element references that resolve to type declarations, with fully
 * built type references, so that differently written names of the same type normalize alike.
 * Execute tries the type-reference path first and then the element-reference path, and reduces
 * each result to a node kind shared with the original. The rule runs in a post-order pass over
 * nodes that Supports accepts.
 */
using DevExpress.SolriNex.CodeAnalysis.Duplication.Normalization;

namespace DevExpress.SolriNex.StructuralParser.CodeAnalysis.Duplication.Normalization {
    public class TypeQualificationRule : NormalizationRule {
        private IElement QualifyTypeReferenceExpression(IElement element) {
            ITypeReferenceExpression typeRef = element as ITypeReferenceExpression;
            // Null here means "not a type reference", which tells Execute to try the next path. An
            // unresolved or void type instead returns the element itself.
            if (typeRef == null)
                return null;
            // Each call creates its own resolver rather than using the normalizer's provider.
            SourceTreeResolver resolver = new SourceTreeResolver();
            IElement type = resolver.ResolveType(typeRef);
            if (type == null)
                return element;
            if (ElementFilters.IsVoidType(type as ITypeElement))
                return element;
            return SourceModelUtils.CreateTypeReferenceExpression(type);
        }
        private IElement QualifyElementReferenceExpression(IElement element) {
            IElementReferenceExpression elementRef = element as IElementReferenceExpression;
            if (elementRef == null)
                return null;
            SourceTreeResolver resolver = new SourceTreeResolver();
            IElement type = resolver.FindFirstDeclaration(elementRef);
            if (type == null)
                return element;
            // An element reference that resolves to something other than a type declaration is
            // returned unchanged.
            ITypeElement typeDeclaration = type as ITypeElement;
            if (typeDeclaration == null)
                return element;
            return SourceModelUtils.CreateTypeReferenceExpression(typeDeclaration);
        }
        public override IElement Execute(IElement element) {
            // A non-null result ends the search, even when it is the unchanged element.
            IElement result = QualifyTypeReferenceExpression(element);
            if (result != null)
                return NormalizationUtils.ReduceToCommonType(element, result);

            result = QualifyElementReferenceExpression(element);
            if (result != null)
                return NormalizationUtils.ReduceToCommonType(element, result);

            return element;
        }
        public override bool Supports(IElement element) {
            if (element == null)
                return false;

            return (element is ITypeReferenceExpression) ||
                   (element is IElementReferenceExpression);
        }
        public override SourceTreeEnumerationMode EnumerationMode {
            get { return SourceTreeEnumerationMode.SingleRecursivePostOrderPass; }
        }
    }
}
