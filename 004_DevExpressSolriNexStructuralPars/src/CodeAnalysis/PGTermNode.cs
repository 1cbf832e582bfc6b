/*
 * A leaf of the program graph that holds one statement, expression or variable, or no element for
 * an empty path. Detection collects the references to the searched name inside the element,
 * classifies each by its direct parent as a read, a write or both, and folds them with the
 * sequence rule; assignments and initialized variables get extra handling. Flow break detection
 * looks only at the element's own type. Terms are labelled with a kind name and a number taken
 * from static counters shared by all instances.
 */
using System;
using System.Collections;

namespace DevExpress.SolriNex.StructuralParser.CodeAnalysis {
    public class PGTermNode : PGNode {
        const string STR_StatementLabel = "St";
        const string STR_ExpressionLabel = "Expr";
        const string STR_VariableLabel = "Var";
        const string STR_InitializedVariableLabel = "IVar";
        const string STR_AT = "@";

        /// <summary>
        /// Static, so numbering runs across every term created since the last RefreshCounters call,
        /// in creation order.
        /// </summary>
        protected static int _StatementsCnt;
        protected static int _ExpressionsCnt;
        protected static int _VariableCnt;
        protected static int _InitVariableCnt;

        private LanguageElement _Element;
        /// <summary>
        /// The term's number within its kind, or -1 for an empty term.
        /// </summary>
        private int _Number;
        private string _Name;

        static PGTermNode() {
            RefreshCounters();
        }

        /// <summary>
        /// An element-less term stands for a path that does nothing: it prints Empty, reports no
        /// reference and reports no break.
        /// </summary>
        public PGTermNode(PGNode parent)
            : base(parent) {
            _Element = null;
            
            InitializeVariables(null);
        }

        public PGTermNode(PGNode parent, LanguageElement element)
            : base(parent) {
            _Element = element;

            InitializeVariables(element);
        }

        private void InitializeVariables(LanguageElement element) {
            _Name = string.Empty;
            _Number = -1;

            if(element == null)
                return;


            // The checks run Statement, Expression, InitializedVariable, Variable and stop at the
            // first match, so an element matching several is counted only under the first;
            // InitializedVariable is tested before Variable to keep its own label. Counters are
            // incremented before use, so after a refresh the first statement is St0 and the second
            // St1.
            if((element is Statement)) {
                _StatementsCnt++;
                _Name = STR_StatementLabel;
                _Number = _StatementsCnt;
                return;
            }

            if(element is Expression){
                _ExpressionsCnt++;
                _Name = STR_ExpressionLabel;
                _Number = _ExpressionsCnt;
                return;
            }

            if(element is InitializedVariable) {
                _InitVariableCnt++;
                _Name = STR_InitializedVariableLabel;
                _Number = _InitVariableCnt;
                return;
            }

            if(element is Variable) {
                _VariableCnt++;
                _Name = STR_VariableLabel;
                _Number = _VariableCnt;
            }
        }


        private ArrayList FindRefExpressions(LanguageElement element, string refName) {
            ArrayList result = new ArrayList();

            if(element == null)
                return result;


            // A name with a leading @ is passed through SourceModelUtils.CleanUpName before any
            // matching.
            if(refName.StartsWith(STR_AT))
                refName = SourceModelUtils.CleanUpName(refName);


            if(element is ElementReferenceExpression && SourceModelUtils.NamesMatch(element, refName))
                result.Add(element);


            // The search is depth first: the element itself, then each detail node, then each
            // child node, so references come out in this traversal order for the fold that
            // follows.
            for(int i = 0; i < element.DetailNodeCount; i++)
                result.AddRange(FindRefExpressions(element.DetailNodes[i] as LanguageElement, refName));

            for (int i = 0; i < element.NodeCount; i++)
                result.AddRange(FindRefExpressions(element.Nodes[i] as LanguageElement, refName));

            return result;
        }

        private IParameterElement GetParamByName(LanguageElementCollection parameters, string name) {
            if(parameters == null)
                return null;

            int count = parameters.Count;
            for(int i = 0; i < count; i++) {
                IParameterElement aParam = parameters[i] as IParameterElement;

                if(aParam == null)
                    continue;

                // The name comparison ignores case only when the parameter's language is not case
                // sensitive.
                bool isCS = ParserServices.IsCaseSensitiveLanguage(aParam);
                if(string.Compare(aParam.Name, name, !isCS) == 0)
                    return aParam;
            }

            return null;
        }

        private IParameterElement GetParamByIndex(LanguageElementCollection parameters, int index) {
            if(parameters == null)
                return null;

            int count = parameters.Count;
            // Out-of-range indexes return null; with three parameters, index 3 or -1 gives null.
            if(index < 0 || index > count - 1)
                return null;

            return parameters[index] as IParameterElement;
        }

        private bool InAssignmentElement(LanguageElement element, ElementReferenceExpression expression) {
            if(element == null)
                return false;

            // Decides whether a reference whose direct parent is element is written there. For an
            // Assignment, the reference is a read only if it lies inside Expression, the value
            // side that GetDetectionResultForAssignment also treats as the right part; anywhere
            // else it is taken as the target.
            if(element is Assignment){
                Assignment aAssignment = element as Assignment;
                Expression aLValue = aAssignment.Expression;

                if(aLValue != null) {
                    SourceRange aRange = aLValue.Range;

                    if(aRange.Contains(expression.Range))
                        return false;
                }
                
                return true;
            }

            // For an assignment expression the same test uses RightSide.
            if(element is AssignmentExpression) {
                AssignmentExpression aAssignmentExpression = element as AssignmentExpression;
                Expression aRValue = aAssignmentExpression.RightSide;
                
                if(aRValue != null) {
                    if(aRValue.Range.Contains(expression.Range))
                        return false;

                }

                return true;
            }

            // An out argument counts as written; a ref argument is left to IsReferenceParameter.
            if(element is ArgumentDirectionExpression) {
                if((element as ArgumentDirectionExpression).Direction == ArgumentDirection.Out)
                    return true;
            }

            return false;    
        }

        private bool IsReferenceParameter(ISourceTreeResolver resolver, LanguageElement element, ElementReferenceExpression expression) {
            // Reports whether the reference is passed where the callee may both read and write it,
            // either as an explicit ref argument or to an out or ref parameter of the called
            // method.
            if(element is ArgumentDirectionExpression && (element as ArgumentDirectionExpression).Direction == ArgumentDirection.Ref)
                return true;


            if(element is MethodCall || element is MethodCallExpression){
                if(expression != null) {
                    IHasParameters aDeclaration = null;

                    // With a resolver the declaration comes from it, otherwise from the element's
                    // own GetDeclaration. An unresolved declaration or parameter leaves the
                    // reference a plain read.
                    if(resolver != null) {
                        IElement decl = resolver.GetDeclaration(element);
                        aDeclaration = decl != null ? decl.ToLanguageElement() as IHasParameters : null;
                    }
                    else
                        aDeclaration = element.GetDeclaration() as IHasParameters;

                    if(aDeclaration == null)
                        return false;

                    IParameterElement aParamInfo = null;
                    // Attribute initializers match the parameter by name; other calls match by the
                    // expression's Index.
                    if(element is AttributeVariableInitializer)
                        aParamInfo = GetParamByName(aDeclaration.Parameters, expression.Name);
                    else
                        aParamInfo = GetParamByIndex(aDeclaration.Parameters, expression.Index);

                    if(aParamInfo == null)
                        return false;

                    return aParamInfo.Direction == ArgumentDirection.Out
                        || aParamInfo.Direction == ArgumentDirection.Ref;
                }
            }

            return false;
        }

        private AssignmentAnalysisResult GetDetectionResultForRefExpression(ElementReferenceExpression expression, ISourceTreeResolver resolver) {
            if(expression == null)
                return AssignmentAnalysisResult.NotReferencedAndNotAssigned;

            // Only the reference's direct parent is examined, and the checks run in this order: x
            // in x = 5 is AssignedOnly, x in x++ is ReferencedBeforeAssigned, and x passed as out
            // is AssignedOnly because InAssignmentElement is tried before IsReferenceParameter. A
            // reference whose parent is none of these, such as an operand of an addition, is
            // ReferencedOnly.
            if(expression.Parent == null)
                return AssignmentAnalysisResult.ReferencedOnly;

            if(expression.Parent is UnaryIncrement || expression.Parent is UnaryDecrement)
                return AssignmentAnalysisResult.ReferencedBeforeAssigned;
            
            if(InAssignmentElement(expression.Parent, expression))
                return AssignmentAnalysisResult.AssignedOnly;


            if(IsReferenceParameter(resolver, expression.Parent, expression))
                return AssignmentAnalysisResult.ReferencedBeforeAssigned;

            return AssignmentAnalysisResult.ReferencedOnly;
        }

        private AssignmentAnalysisResult GetDetectionResultForExpressions(ArrayList expressions, string refName, ISourceTreeResolver resolver) {
            AssignmentAnalysisResult result = AssignmentAnalysisResult.NotReferencedAndNotAssigned;
            if(expressions == null || expressions.Count == 0)
                return result;

            // Folds in list order with the two-argument sequence rule and stops at
            // CanNotBeDetermined; an empty list gives NotReferencedAndNotAssigned.
            for(int i = 0; i < expressions.Count; i++) {
                ElementReferenceExpression aRefExpr = expressions[i] as ElementReferenceExpression;

                if(aRefExpr == null)
                    continue;

                AssignmentAnalysisResult currRes = GetDetectionResultForRefExpression(aRefExpr, resolver);
                result = AssignmentAnalysisRules.Sequence(result, currRes);

                if(result == AssignmentAnalysisResult.CanNotBeDetermined)
                    break;
            }

            return result;
        }

        private AssignmentAnalysisResult GetDetectionResultForAssignment(Assignment assignment, string refName, ISourceTreeResolver resolver) {
            AssignmentAnalysisResult result = AssignmentAnalysisResult.NotReferencedAndNotAssigned;

            ArrayList refExpressionsInLeftPart = FindRefExpressions(assignment.LeftSide, refName);
            ArrayList refExpressionsInRightPart = FindRefExpressions(assignment.Expression, refName);


            // For a compound operator with the name on the left, such as x += 1, the old value is
            // read before the new one is stored, so the result is ReferencedBeforeAssigned without
            // looking further.
            bool modificationFollows = refExpressionsInLeftPart != null && refExpressionsInLeftPart.Count > 0
                                                                        && (assignment.AssignmentOperator == AssignmentOperatorType.AddAssign
                                                                        || assignment.AssignmentOperator == AssignmentOperatorType.And
                                                                        || assignment.AssignmentOperator == AssignmentOperatorType.BitwiseAndAssign
                                                                        || assignment.AssignmentOperator == AssignmentOperatorType.BitwiseOrAssign
                                                                        || assignment.AssignmentOperator == AssignmentOperatorType.DictionaryAdd
                                                                        || assignment.AssignmentOperator == AssignmentOperatorType.DivideAssign
                                                                        || assignment.AssignmentOperator == AssignmentOperatorType.ExponentiateAssign
                                                                        || assignment.AssignmentOperator == AssignmentOperatorType.Minus
                                                                        || assignment.AssignmentOperator == AssignmentOperatorType.ModulusAssign
                                                                        || assignment.AssignmentOperator == AssignmentOperatorType.MultiplyAssign
                                                                        || assignment.AssignmentOperator == AssignmentOperatorType.ShiftLeftAssign
                                                                        || assignment.AssignmentOperator == AssignmentOperatorType.ShiftRightAssign
                                                                        || assignment.AssignmentOperator == AssignmentOperatorType.XOrAssign);
            
            if(modificationFollows)
                return AssignmentAnalysisResult.ReferencedBeforeAssigned;



            // The right part is folded before the left because the value is evaluated before the
            // store, so in x = x + 1 the read is combined ahead of the write.
            if(refExpressionsInRightPart != null && refExpressionsInRightPart.Count > 0)
                result = AssignmentAnalysisRules.Sequence(result, GetDetectionResultForExpressions(refExpressionsInRightPart, refName, resolver));

            if(refExpressionsInLeftPart != null && refExpressionsInLeftPart.Count > 0)
                result = AssignmentAnalysisRules.Sequence(result, GetDetectionResultForExpressions(refExpressionsInLeftPart, refName, resolver));

            return result;
        }

        private AssignmentAnalysisResult GetDetectionResultForStatement(LanguageElement element, string refName, out ReturnState returnState, ISourceTreeResolver resolver) {
            returnState = ReturnState.None;

            AssignmentAnalysisResult result = AssignmentAnalysisResult.NotReferencedAndNotAssigned;
            if(element == null)
                return result;


            // Assignments get their own read-before-write ordering; every other statement or
            // expression folds all matching references anywhere inside it.
            if(element is Assignment)
                return GetDetectionResultForAssignment(element as Assignment, refName, resolver);

            
            ArrayList refExpressionsInLeftPart = FindRefExpressions(element, refName);

            result = GetDetectionResultForExpressions(refExpressionsInLeftPart, refName, resolver);

            // Marks a return so that the enclosing sequence node can pass it to its rule for the
            // members that follow.
            if(element is Return)
                returnState = ReturnState.Returned;
            

            return result;
        }

        private AssignmentAnalysisResult GetDetectionResultForInitializedVariable(InitializedVariable variable, string refName, ISourceTreeResolver resolver) {
            if(variable == null)
                return AssignmentAnalysisResult.NotReferencedAndNotAssigned;

            // A declaration of the searched name assigns it; a declaration of another name counts
            // only the references in its initializer, and the return state found there is
            // discarded.
            if(SourceModelUtils.NamesMatch(variable, refName))
                return AssignmentAnalysisResult.AssignedOnly;

            Expression expr = (variable as InitializedValue).Expression;
            ReturnState aReturnState;
            return GetDetectionResultForStatement(expr, refName, out aReturnState, resolver);
        }

        /// <summary>
        /// Always reports no reference and no assignment, whatever the name.
        /// </summary>
        private AssignmentAnalysisResult GetDetectionResultForVariable(InitializedVariable variable, string refName) {
            return AssignmentAnalysisResult.NotReferencedAndNotAssigned;
        }


        /// <summary>
        /// Sets each counter to -1 so that the next term of each kind is numbered 0; it is called
        /// by the static constructor and by every PGConstructor constructor.
        /// </summary>
        public static void RefreshCounters() {
            _StatementsCnt = -1;
            _ExpressionsCnt = -1;
            _VariableCnt = -1;
            _InitVariableCnt = -1;
        }

        public override string ToString() {
            if(_Element == null)
                return "Empty";

            // Prints the kind and the number, such as St0 or IVar2.
            return string.Format("{0}{1}", _Name, _Number);
        }

        public override AssignmentAnalysisResult GetDetectionResult(string refName, bool considerFlowBreaks, ISourceTreeResolver resolver, out ReturnState returnState) {
            returnState = ReturnState.None;

            if(_Element == null)
                return AssignmentAnalysisResult.NotReferencedAndNotAssigned;

            // The dispatch order matters: a statement or expression is handled before the variable
            // kinds, and an element of any other kind reports no reference.
            if(_Element is Statement || _Element is Expression)
                return GetDetectionResultForStatement(Element, refName, out returnState, resolver);
            
            if(_Element is InitializedVariable)
                return GetDetectionResultForInitializedVariable(_Element as InitializedVariable, refName, resolver);
            
            if(_Element is Variable)
                return GetDetectionResultForVariable(_Element as InitializedVariable, refName);

            return AssignmentAnalysisResult.NotReferencedAndNotAssigned;
        }

        public override FlowBreakAnalysisResult GetFlowBreakDetectionResult() {
            FlowBreakElementType flowBreak;
            return GetFlowBreakDetectionResult(out flowBreak);
        }

        public override FlowBreakAnalysisResult GetFlowBreakDetectionResult(out FlowBreakElementType flowBreak) {
            flowBreak = FlowBreakElementType.None;
            FlowBreakAnalysisResult result = FlowBreakAnalysisResult.NotBreaked;

            if(_Element == null)
                return result;

            // Only the element's own type is examined, not its children. Return, break, continue
            // and throw break the flow, each reported with its kind, and any other type leaves
            // NotBreaked and None.
            switch(_Element.ElementType) {
                case LanguageElementType.Return:
                    flowBreak = FlowBreakElementType.Return;
                    result = FlowBreakAnalysisResult.Breaked;
                    break;
                case LanguageElementType.Break:
                    flowBreak = FlowBreakElementType.Break;
                    result = FlowBreakAnalysisResult.Breaked;
                    break;
                case LanguageElementType.Continue:
                    flowBreak = FlowBreakElementType.Continue;
                    result = FlowBreakAnalysisResult.Breaked;
                    break;
                case LanguageElementType.Throw:
                    flowBreak = FlowBreakElementType.Throw;
                    result = FlowBreakAnalysisResult.Breaked;
                    break;
            }

            return result;
        }

        public LanguageElement Element {
            get { return _Element; }
        }
    }
}
