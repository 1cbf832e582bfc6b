/*
 * Simplifies every expression node in a post-order pass, so inner expressions are simplified
 * before the expressions that contain them.
 */
using DevExpress.SolriNex.CodeAnalysis.Duplication.Normalization;

namespace DevExpress.SolriNex.StructuralParser.CodeAnalysis.Duplication.Normalization {
    public class SimplifyExpressionNormalizationRule : NormalizationRule {
        public override IElement Execute(IElement element) {
            IExpression expression = element as IExpression;
            // Supports accepts every node, so the rule itself passes non-expressions through
            // unchanged.
            if (expression == null)
                return element;
            return NormalizationUtils.SimplifyExpression(expression);
        }
        public override bool Supports(IElement element) {
            return true;
        }
        public override SourceTreeEnumerationMode EnumerationMode {
            get { return SourceTreeEnumerationMode.SingleRecursivePostOrderPass; }
        }
    }
}
