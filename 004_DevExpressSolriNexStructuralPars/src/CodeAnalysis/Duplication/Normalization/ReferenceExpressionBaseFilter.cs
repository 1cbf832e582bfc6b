/*
 * Element filter that accepts reference expressions and never skips children, so nested references
 * are also collected.
 */
namespace DevExpress.SolriNex.StructuralParser.CodeAnalysis.Duplication.Normalization{
    internal class ReferenceExpressionBaseFilter : IElementFilter {
        public bool Apply(IElement element) {
            return element is IReferenceExpression;
	    }
        public bool SkipChildren(IElement element) {
            return false;
        }
    }
}
