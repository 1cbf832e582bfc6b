/*
 * Supplies normalization rules as a lazily produced sequence. The consolidation provider yields a
 * qualification rule, then a locals-renaming rule, creating fresh instances on each enumeration.
 */
using System.Collections;
using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser.CodeAnalysis.Duplication.Normalization
{
    public abstract class NormalizationRulesProvider
    {
        public abstract IEnumerable<INormalizationRule> Get();
    }

    public class ConsolidationNormalizationRulesProvider : NormalizationRulesProvider
    {
        public override IEnumerable<INormalizationRule> Get()
        {
            yield return new QualificationNormalizationRule();
            yield return new RenameLocalsNormalizationRule();
        }
    }
}
