/*
 * Folds the first assignment to an uninitialized local into that local's declaration, so code that
 * declares and then assigns ends up shaped like code that initializes at once. ProcessLocals tries
 * each local in the variables cache. MoveInitializationToDeclaration returns unchanged at the
 * first failed check, otherwise builds an initialized declaration from a clone of the assigned
 * value. The cache is updated before the tree, where the old declaration is replaced and the
 * assignment removed.
 */
using System.Collections.Generic;
using DevExpress.ZenmeRix.Common;

namespace DevExpress.SolriNex.StructuralParser.CodeAnalysis.Duplication.Normalization {
    public class MoveInitizationToDeclarationNormalizationRule : LocalsNormalizationRule{
        public MoveInitizationToDeclarationNormalizationRule(){
        }
        /// <summary>
        /// Walks every expression nested in the assigned value and keeps only element references
        /// that the cache resolves to a declaration, pairing each reference node with it; a
        /// variable read twice appears twice, and unresolved names are dropped.
        /// </summary>
        private List<Tuple<IElement, IBaseVariable>> GetUsedVariablesForExpressionTuple(VariablesCache cache, IExpression assignmentExpr) {
            List<Tuple<IElement, IBaseVariable>> result = new List<Tuple<IElement, IBaseVariable>>();
            
            IEnumerable<IElement> references = ElementCollector.Collect(assignmentExpr, new ElementTypeFilter(typeof(IExpression)));
            foreach(IExpression expr in references){
                IElementReferenceExpression refExpr = expr as IElementReferenceExpression;
                if(refExpr != null){
                    IBaseVariable reference = cache.GetDeclaration(refExpr);
                    if (reference != null) {
                        Tuple<IElement, IBaseVariable> tuple = new Tuple<IElement, IBaseVariable>(expr, reference);
                        result.Add(tuple);
                    }
                }
            }
            return result;
        }
        private List<IBaseVariable> GetUsedVariablesForExpression(VariablesCache cache, IExpression assignmentExpr) {
            List<Tuple<IElement, IBaseVariable>> tupleResult = GetUsedVariablesForExpressionTuple(cache, assignmentExpr);
            List<IBaseVariable> result = new List<IBaseVariable>();
            foreach (Tuple<IElement, IBaseVariable> tuple in tupleResult) {
                result.Add(tuple.Value2);
            }
            return result;
        }
        /// <summary>
        /// Refuses the move when any variable read by the initializer has a declaration ending
        /// after this declaration starts. Example: in int a; int b; b = 1; a = b; the first use of
        /// a is a = b, but b ends after a starts, so int a = b would read b before its declaration
        /// and false is returned.
        /// </summary>
        private bool CanMoveAssignment(VariablesCache cache, IBaseVariable variable, IExpression assignmentExpr){
            List<IBaseVariable> usedVariables = GetUsedVariablesForExpression(cache, assignmentExpr);
            SourceRange declarationRange = NormalizationUtils.GetLogicalRange(variable);
            foreach (IBaseVariable usedVariable in usedVariables) {
                SourcePoint end = NormalizationUtils.GetLogicalRange(usedVariable).End;
                if (end > declarationRange.Start)
                    return false;
            }
            return true;
        }
        private void MoveInitializationToDeclaration(VariablesCache cache, IElement scope, IBaseVariable variable){
            if(variable == null)
                return;
            IVariableDeclarationStatement declarationStatement = variable as IVariableDeclarationStatement;
            // Only declaration statements without an initializer qualify.
            if(declarationStatement == null || declarationStatement.Expression != null)
                return;
            IElement firstRefExpression = Normalizer.GetFirstReference(scope, variable);
            if(firstRefExpression == null)
                return;
            IAssignmentStatement assigment = GetInitializationAssignment(firstRefExpression);
            if(assigment == null)
                return;
            // The assignment must share the declaration's parent, so an assignment inside a nested
            // block such as an if body is not hoisted to run unconditionally.
            if(assigment.Parent != variable.Parent)
                return;
            IExpression initExpr = assigment.Expression;
            if(initExpr == null)
                return;
            if(!CanMoveAssignment(cache, variable, initExpr))
                return;
            // The value is cloned because the original stays in the assignment that is removed
            // below.
            IElement cloned = initExpr.Clone();
            if(cloned == null)
                return;
            Expression newInitExpr = NormalizationUtils.ConvertToLanguageElement(cloned) as Expression;
            // The name comes from the explicit type reference when there is one; otherwise from
            // the variable's member type only when it has no member type reference, else it stays
            // empty.
            string typeName = string.Empty;
            if (declarationStatement.Type == null) {
                Variable var = declarationStatement as Variable;
                if (var != null && var.MemberTypeReference == null) {
                    typeName = var.MemberType;
                }
            }
            else {
                typeName = declarationStatement.Type.Name;
            }
            InitializedVariable init = new InitializedVariable(typeName, variable.Name, newInitExpr);
            NormalizationUtils.SetRanges(init, variable);
            if(declarationStatement.Type != null){
                IElement clonedType = declarationStatement.Type.Clone();
                if(clonedType != null){
                    TypeReferenceExpression typeRefExpr = NormalizationUtils.ConvertToLanguageElement(clonedType) as TypeReferenceExpression;
                    if(typeRefExpr != null)
                        init.SetMemberTypeReference(typeRefExpr);
                }
            }
            if (newInitExpr != null)
                init.AddDetailNode(newInitExpr);
            IElement common = NormalizationUtils.ReduceToCommonType(variable, init);
            IVariableDeclarationStatement newDeclaration = common as IVariableDeclarationStatement;
            // The cache is brought in line with the rewritten tree: the assignment's left side
            // stops being a reference, references inside the old value are redirected to the new
            // initializer, and the new declaration takes the old one's place.
            cache.RemoveReference(declarationStatement, assigment.LeftSide);
            cache.ReplaceReferences(assigment.Expression, newDeclaration.Expression);
            cache.ReplaceDeclaration(variable, newDeclaration);
            NormalizationUtils.ReplaceChildElement(variable, common);
            NormalizationUtils.RemoveChildElement(assigment);
        }
        protected override void ProcessLocals(IElement element, VariablesCache cache){
            List<IBaseVariable> variables = NormalizationUtils.ConvertToList<IBaseVariable>(cache);
            // Detail declarations are skipped, and each remaining local is searched for its first
            // reference across the whole element.
            foreach (IBaseVariable localVariable in variables){
                if (!NormalizationUtils.IsDetailDeclaration(localVariable))
                    MoveInitializationToDeclaration(cache, element, localVariable);
            }
        }
    }
}
