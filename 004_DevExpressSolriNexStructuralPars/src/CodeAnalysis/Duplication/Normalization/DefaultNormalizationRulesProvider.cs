using System.Collections.Generic;
using DevExpress.SolriNex.StructuralParser.CodeAnalysis.Duplication.Normalization;

namespace DevExpress.SolriNex.CodeAnalysis.Duplication.Normalization {
    /// <summary>
    /// The rules a normalizer runs when none are given, in order: expressions are simplified and
    /// if/else branches put in one order, unused locals dropped, initializations moved into their
    /// declarations, locals and parameters sorted by first use, references qualified, and locals and
    /// parameters renamed by position; code that differs only in these respects then compares equal.
    /// </summary>
    public class DefaultNormalizationRulesProvider : NormalizationRulesProvider {
        public override IEnumerable<INormalizationRule> Get() {
            yield return new SimplifyExpressionNormalizationRule();
            yield return new ReverseIfElseNormalizationRule();
            yield return new RemoveUnusedLocalsNormalizationRule();
            yield return new MoveInitizationToDeclarationNormalizationRule();
            yield return new SortLocalsNormalizationRule();
            yield return new SortParametersNormalizationRule();
            yield return new QualificationNormalizationRule();
            yield return new RenameLocalsNormalizationRule();
        }
    }
}
