/*
 * Deletes local declarations that have no references, using the variables cache supplied by the
 * base rule for the current scope, and keeps the cache in step with every node it removes.
 */
using System.Collections.Generic;
using DevExpress.SolriNex.CodeAnalysis.Duplication.Normalization;

namespace DevExpress.SolriNex.StructuralParser.CodeAnalysis.Duplication.Normalization {
    public class RemoveUnusedLocalsNormalizationRule : LocalsNormalizationRule {
        protected override void ProcessLocals(IElement element, VariablesCache cache) {
            List<IBaseVariable> list = NormalizationUtils.ConvertToList<IBaseVariable>(cache);
            foreach (IBaseVariable variable in list) {
                IEnumerable<IElement> references = cache.GetReferences(variable);
                List<IElement> refList = null;
                if (references != null)
                    refList = new List<IElement>(references);

                if (refList == null || refList.Count == 0) {
                    IVariableDeclarationStatement declarationStatement = variable as IVariableDeclarationStatement;
                    if (declarationStatement != null)
                        cache.RemoveReferences(declarationStatement.Expression);
                    cache.RemoveDeclaration(variable);
                    NormalizationUtils.RemoveChildElement(variable);
                }
            }
        }
    }
}
