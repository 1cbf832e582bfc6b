/*
 * Moves each local declaration to just before the statement where it is first needed, so that
 * members which declare locals in different places normalize alike. ProcessLocals sorts the cache
 * by usage and walks it from the end. For each variable with references, it finds the common
 * parent of the referencing statements and climbs from the first reference to that parent's direct
 * child. It then steps back over else, catch and finally parts, and past adjacent declarations
 * whose assignment follows them, and moves the declaration there.
 */
using System.Collections.Generic;
using DevExpress.SolriNex.CodeAnalysis.Duplication.Normalization;

namespace DevExpress.SolriNex.StructuralParser.CodeAnalysis.Duplication.Normalization {
    public class SortLocalsNormalizationRule : LocalsNormalizationRule {
        /// <summary>
        /// Matches an assignment statement by comparing its left-hand name with the variable's
        /// name. The comparison ignores case only when the language is not case-sensitive.
        /// </summary>
        private bool IsAssignmentForVariable(IElement node, IBaseVariable variable) {
            IAssignmentStatement assignment = node as IAssignmentStatement;
            if (assignment == null)
                return false;
            IExpression left = assignment.LeftSide;
            if (left == null)
                return false;
            bool isCaseSensitiveLanguage = ParserServices.IsCaseSensitiveLanguage(left);
            return string.Compare(left.Name, variable.Name, !isCaseSensitiveLanguage) == 0;
        }

        /// <summary>
        /// Keeps a declaration from splitting another declaration from the assignment right after
        /// it. For example, if the target is `b = 1;` and the line before it is `int b;`, moving
        /// `int a;` there would separate them, so the target steps back to `int b;`. The check
        /// repeats for further declarations above.
        /// </summary>
        private IElement CorrectTargetNodeIfNeeded(IBaseVariable variable, IElement targetNode) {

            IElement previousElement = targetNode.PreviousSibling;
            if (previousElement == null)
                return targetNode;

            IBaseVariable variableDeclaration = previousElement as IBaseVariable;
            if (variableDeclaration == null)
                return targetNode;

            if (IsAssignmentForVariable(targetNode, variable))
                return targetNode;
            if (IsAssignmentForVariable(targetNode, variableDeclaration)) {
                targetNode = variableDeclaration;
                return CorrectTargetNodeIfNeeded(variable, targetNode);
            }
            return targetNode;
        }
        /// <summary>
        /// Matches an expression whose parent is neither an expression nor a statement, which is
        /// treated as a top-level anchor in place of a statement.
        /// </summary>
        private bool IsLastExpression(IElement element) {
            if (element == null)
                return false;
            if (!(element is IExpression))
                return false;
            if (element.Parent is IExpression)
                return false;
            if (element.Parent is IStatement)
                return false;
            return true;
        }
        /// <summary>
        /// Returns the element itself if it is such a top-level expression. Otherwise it returns
        /// the nearest enclosing statement or top-level expression, or null when there is neither.
        /// </summary>
        private IElement GetParentStatement(IElement element) {
            if (element == null)
                return null;
            if (IsLastExpression(element))
                return element;
            for (IElement parent = element.Parent; parent != null; parent = parent.Parent) {
                if (parent is IStatement)
                    return parent;
                if (IsLastExpression(parent))
                    return parent;
            }
            return null;
        }
        bool CompletesPrevious(IElement element) {
            return element is IElseStatement
                || element is IElseIfStatement
                || element is ICatchStatement
                || element is IFinallyStatement;
        }
        /// <summary>
        /// References with no enclosing statement are ignored. With a single statement, the result
        /// is that statement's parent; otherwise the shared ancestor of all the statements is used.
        /// </summary>
        private IElement GetCommonParent(IEnumerable<IElement> references) {
            List<IElement> refParents = new List<IElement>();
            foreach (IElement reference in references) {
                IElement refParent = GetParentStatement(reference);
                if (refParent != null)
                    refParents.Add(refParent);
            }
            IElement result = null;
            if (refParents.Count == 1)
                result = refParents[0].Parent;
            else
                result = NormalizationUtils.GetCommonParent(refParents);
            return result;
        }
        private bool CanPlaceDeclarationInsideOfElement(IElement element, IBaseVariable variable, string declarationName) {
            if (element == null || string.IsNullOrEmpty(declarationName))
                return false;

            IElement loop = GetParentLoopAfterDeclaration(element, variable);
            // When no loop follows the declaration inside the element, the declaration may go
            // inside it.
            if (loop == null)
                return true;

            ISourceTreeResolver resolver = Normalizer.RequestResolver();
            AssignmentAnalysisResult assignment = AssignmentAnalysisResult.CanNotBeDetermined;
            switch (assignment) {
                case AssignmentAnalysisResult.AssignedOnly:
                case AssignmentAnalysisResult.AssignedBeforeReferenced:
                case AssignmentAnalysisResult.FirstUseIsAssignment:
                    return true;
            }
            return false;
        }
        /// <summary>
        /// Maps an element to the statement it belongs to, so that nothing is inserted inside a
        /// compound statement. A case maps to its parent. An else, else-if, catch or finally part
        /// steps back through its previous siblings until it reaches a sibling that is not one of
        /// these parts.
        /// </summary>
        IElement GetCompleteElement(IElement element) {
            if (element == null)
                return null;
            ICaseStatement caseStatement = element as ICaseStatement;
            if (caseStatement != null)
                return caseStatement.Parent;
            while ((element != null) &&
                    (CompletesPrevious(element))) {
                element = element.PreviousSibling;
            }
            return element;
        }

        /// <summary>
        /// Finds the node the declaration should go before. When placement inside the common parent
        /// is allowed, it climbs from the first reference's statement to the common parent's direct
        /// child; otherwise it uses the loop found after the declaration. A result that is a detail
        /// declaration is replaced by its parent.
        /// </summary>
        private IElement GetNearestNodeForInsertion(IBaseVariable variable, IEnumerable<IElement> references) {
            IElement commonParent = GetCommonParent(references);
            if (commonParent == null)
                return null;
            IElement firstReference = NormalizationUtils.FirstOrDefault<IElement>(references);
            if (firstReference == null)
                return null;
            IElement prevElement = null;
            if (CanPlaceDeclarationInsideOfElement(commonParent, variable, firstReference.Name)) {
                prevElement = GetParentStatement(firstReference);
                if (prevElement != commonParent) {
                    while ((prevElement != null) && (prevElement.Parent != commonParent)) {
                        prevElement = prevElement.Parent;
                    }
                }
            } else {
                prevElement = GetParentLoopAfterDeclaration(commonParent, variable);
            }
            prevElement = GetCompleteElement(prevElement);
            IBaseVariable prevVar = prevElement as IBaseVariable;
            if ((prevVar != null) &&
                (NormalizationUtils.IsDetailDeclaration(prevVar))) {
                prevElement = prevVar.Parent;
            }
            return prevElement;
        }
        private void MoveVariableToFirstUsage(IElement element, IBaseVariable variable, IEnumerable<IElement> references) {
            if (element == null || variable == null || references == null)
                return;
            IElement targetNode = GetNearestNodeForInsertion(variable, references);
            if (targetNode == null)
                return;
            targetNode = CorrectTargetNodeIfNeeded(variable, targetNode);
            NormalizationUtils.MoveStatementBefore(variable, targetNode);
        }
        protected override void ProcessLocals(IElement element, VariablesCache cache) {
            VariablesCache variablesCache = cache;
            if (variablesCache == null)
                return;
            // Sorting by usage fixes the order in which the declarations are moved; the walk then
            // runs from the last variable to the first.
            variablesCache.SortByUsage();
            List<IBaseVariable> list = NormalizationUtils.ConvertToList<IBaseVariable>(variablesCache);
            int count = list.Count;
            for (int i = count - 1; i >= 0; i--) {
                IBaseVariable var = list[i];
                // Detail declarations are not moved on their own.
                if (NormalizationUtils.IsDetailDeclaration(var))
                    continue;
                IEnumerable<IElement> references = variablesCache.GetReferences(var);
                List<IElement> refList = NormalizationUtils.ConvertToList<IElement>(references);
                if ((refList != null) && (refList.Count > 0))
                    MoveVariableToFirstUsage(element, var, refList);
            }
        }
    }
}
