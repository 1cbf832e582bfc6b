/*
 * Flips an if/else whose condition is a logical inversion, so that `if (!c) A else B` and `if (c)
 * B else A` normalize alike. Children are handled before their parents.
 */
namespace DevExpress.SolriNex.StructuralParser.CodeAnalysis.Duplication.Normalization {
    public class ReverseIfElseNormalizationRule : NormalizationRule {
        public override IElement Execute(IElement element) {
            IIfStatement ifStatement = element as IIfStatement;
            IElement result = NormalizationUtils.ReverseIfElse(ifStatement);
            // When the reversal yields nothing, the original statement is kept.
            if (result == null)
                return element;
            return result;
        }
        public override bool Supports(IElement element) {
            IIfStatement ifStatement = element as IIfStatement;
            if (ifStatement == null)
                return false;
            if (!ifStatement.HasElseStatement)
                return false;
            return NormalizationUtils.IsLogicalInversion(ifStatement.Condition);
        }
        public override SourceTreeEnumerationMode EnumerationMode {
            get { return SourceTreeEnumerationMode.SingleRecursivePostOrderPass; }
        }
    }
}
