/*
 * Renames locals and parameters with two counters, so that locals are numbered from zero and
 * parameters are numbered after them. The base class's per-variable renaming is reused for each
 * variable.
 */
using System;
using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser.CodeAnalysis.Duplication.Normalization {
    public class RenameLocalsNormalizationRule : RenameLocalsAndParamsNormalizationRule {
        private bool IsParam(IBaseVariable var) {
            return var is IParameterElement;
        }
        protected override void ProcessLocals(IElement element, VariablesCache variablesCache) {
            List<IBaseVariable> list = NormalizationUtils.ConvertToList<IBaseVariable>(variablesCache);
            IElementCollection items = new IElementCollection();
            for (int iList = list.Count, i = 0; i < iList; i++) {
                IBaseVariable variable = list[i];
                if (variable != null)
                    items.Add(variable);
            }
            // With no non-null variables there is nothing to rename.
            if (items.Count == 0)
                return;
            int paramsCount = 0;
            foreach (object item in items) {
                if (item is IParameterElement)
                    paramsCount++;
            }
            int index = 0;
            // Parameter numbering starts after the local count. For example, with 3 locals and 2
            // parameters, the locals become l0, l1 and l2 and the parameters become l3 and l4,
            // provided every variable has references and is renamed.
            int startLocalCount = items.Count - paramsCount;
            for (int i = 0; i < items.Count; i++) {
                IBaseVariable variable = items[i] as IBaseVariable;
                if (variable is IParameterElement)
                    ProcessLocal(element, variable, ref startLocalCount);
                else
                    ProcessLocal(element, variable, ref index);
            }
        }
    }
}
