/*
 * Renames every variable in the cache, together with all of its references, to a positional name
 * made from the prefix and a running index. Two members that differ only in variable names then
 * normalize to the same text.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using DevExpress.SolriNex.CodeAnalysis.Duplication.Normalization;

namespace DevExpress.SolriNex.StructuralParser.CodeAnalysis.Duplication.Normalization {
    public class RenameLocalsAndParamsNormalizationRule : LocalsNormalizationRule {
        const string
            STR_LocalPrefix = "l";

        protected void ProcessLocal(IElement element, IBaseVariable variable, ref int index) {
            if (variable == null)
                return;
            // For example, with the prefix "l", an index of 2 gives the name "l2".
            string normalizedName = string.Format("{0}{1}", STR_LocalPrefix, index);
            IEnumerable<IElement> references = Normalizer.GetReferences(element, variable);
            // A variable whose references cannot be obtained is skipped and does not use up an
            // index.
            if (references == null)
                return;

            foreach (IElement reference in references) {
                NormalizationUtils.SetName(reference, normalizedName);
            }
            NormalizationUtils.SetName(variable, normalizedName);
            // The index moves on only after a variable has been renamed, which keeps the numbering
            // free of gaps. The index is passed by ref so that callers can run separate counters.
            index++;
        }
        protected override void ProcessLocals(IElement element, VariablesCache variablesCache) {
            List<IBaseVariable> list = NormalizationUtils.ConvertToList<IBaseVariable>(variablesCache);
            int index = 0;
            for (int iList = list.Count, i = 0; i < iList; i++) {
                IBaseVariable variable = list[i];
                ProcessLocal(element, variable, ref index);
            }
        }
    }
}
