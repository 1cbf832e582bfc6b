/*
 * Reorders a member's parameters into the order produced by sorting the variables cache by usage,
 * so that members which differ only in parameter order normalize alike.
 */
using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser.CodeAnalysis.Duplication.Normalization {
    public class SortParametersNormalizationRule : LocalsNormalizationRule {
        void SortParameters(IWithParameters member, List<IParameterElement> newParametersList) {
            if (member == null)
                return;
            IWithParametersModifier modifier = member as IWithParametersModifier;
            // The member must also allow its parameters to be modified; otherwise the parameters
            // are left as they are.
            if (modifier == null)
                return;
            List<IParameterElement> replacedParameters = NormalizationUtils.ConvertToList<IParameterElement>(member.Parameters);
            // All the current parameters are removed before the sorted list is added back, so no
            // parameter ends up in the list twice. A snapshot is used because removal changes
            // member.Parameters.
            for (int iParam = 0; iParam < replacedParameters.Count; iParam++) {
                modifier.RemoveParameter(replacedParameters[iParam]);
            }
            for (int iParam = 0; iParam < newParametersList.Count; iParam++) {
                modifier.AddParameter(newParametersList[iParam]);
            }
        }
        protected override void ProcessLocals(IElement element, VariablesCache cache) {
            VariablesCache variablesCache = cache;
            if (variablesCache == null)
                return;
            variablesCache.SortByUsage();
            List<IParameterElement> newParametersList = NormalizationUtils.GetParametersList(variablesCache);
            SortParameters(element as IWithParameters, newParametersList);
        }
    }
}
