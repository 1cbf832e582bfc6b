/*
 * Combines the analysis results of child nodes into one result for a subtree of a program graph.
 * Children are kept in order in a PGNodeCollection. GetDetectionResult and
 * GetFlowBreakDetectionResult take the first child's result as the start value and fold each later
 * child into it through abstract rules, which the sequence and parallel subclasses supply.
 * ToString prints the children joined by the subclass's operation label.
 */
namespace DevExpress.SolriNex.StructuralParser.CodeAnalysis {
    public abstract class PGCompositeNode : PGNode {
        private PGNodeCollection _Nodes;

        /// <summary>
        /// Text put between children by ToString; it stays "?" until a subclass constructor
        /// replaces it.
        /// </summary>
        protected string _OperationLabel;

        /// <summary>
        /// Combines the accumulated result with the next child's result; returnAfterFirstMember is
        /// the return state of the children folded so far, or None when flow breaks are ignored.
        /// </summary>
        protected abstract AssignmentAnalysisResult ApplyDetectionRule(AssignmentAnalysisResult first, 
                                                                       AssignmentAnalysisResult second,
                                                                       ReturnState returnAfterFirstMember);

        protected abstract ReturnState ApplyReturnStateRule(ReturnState firstState, 
                                                            ReturnState secondState);

        protected abstract FlowBreakAnalysisResult ApplyFlowBreakDetectionRule(FlowBreakAnalysisResult first, 
                                                                               FlowBreakAnalysisResult second);

        protected abstract FlowBreakElementType GetCommonFlowBreakElement(FlowBreakElementType first,
                                                                          FlowBreakElementType second);

        public PGCompositeNode(PGNode parent)
            : base(parent) {
            _Nodes = new PGNodeCollection();
            _OperationLabel = "?";
        }

        public void AddNode(PGNode node) {
            // Null is dropped without error, which lets builders pass the result of an empty block
            // straight in.
            if(node == null)
                return;

            _Nodes.Add(node);
        }


        public override string ToString() {
            string result = string.Empty;

            // Parentheses are added only for a nested node with two or more children, so the root
            // and single-child nodes print bare; a nested parallel node over St2 and an empty term
            // prints (St2|Empty).
            if (Parent != null && _Nodes.Count > 1)
                result += "(";

            for (int i = 0; i < _Nodes.Count; i++) {
                string operationLabel = i < _Nodes.Count - 1 ? _OperationLabel : string.Empty;
                result += _Nodes[i].ToString() + operationLabel;
            }

            if (Parent != null && _Nodes.Count > 1)
                result += ")";

            return result;
        }

        public override AssignmentAnalysisResult GetDetectionResult(string refName, bool considerFlowBreaks, ISourceTreeResolver resolver, out ReturnState returnState) {
            returnState = ReturnState.None;
            AssignmentAnalysisResult result = AssignmentAnalysisResult.NotReferencedAndNotAssigned;

            // With no children the result stays NotReferencedAndNotAssigned and returnState stays
            // None.
            bool isFirstItem = true;

            for (int i = 0; i < Nodes.Count; i++) {
                ReturnState currentState;
                AssignmentAnalysisResult currRes = Nodes[i].GetDetectionResult(refName, considerFlowBreaks, resolver, out currentState);

                if(isFirstItem) {
                    result = currRes;
                    returnState = currentState;
                    isFirstItem = false;
                }
                else {
                    if (considerFlowBreaks)
                        result = ApplyDetectionRule(result, currRes, returnState);
                    else
                        result = ApplyDetectionRule(result, currRes, ReturnState.None);


                    returnState = ApplyReturnStateRule(returnState, currentState);
                }
                // CanNotBeDetermined ends the fold early, so later children are not visited.
                if (result == AssignmentAnalysisResult.CanNotBeDetermined)
                    break;
            }
            return result;
        }

        public override FlowBreakAnalysisResult GetFlowBreakDetectionResult() {
            FlowBreakElementType flowBreak;
            return GetFlowBreakDetectionResult(out flowBreak);
        }

        public override FlowBreakAnalysisResult GetFlowBreakDetectionResult(out FlowBreakElementType flowBreak) {
            FlowBreakAnalysisResult result = FlowBreakAnalysisResult.NotBreaked;
            flowBreak = FlowBreakElementType.None;

            bool isFirstItem = true;

            // Unlike the detection fold, this one visits every child; with no children it reports
            // NotBreaked and None.
            for (int i = 0; i < Nodes.Count; i++) {
                FlowBreakElementType aFlowBreak;
                FlowBreakAnalysisResult currRes = Nodes[i].GetFlowBreakDetectionResult(out aFlowBreak);

                if(isFirstItem) {
                    result = currRes;
                    flowBreak = aFlowBreak;
                    isFirstItem = false;
                }
                else {
                    result = ApplyFlowBreakDetectionRule(result, currRes);
                    flowBreak = GetCommonFlowBreakElement(flowBreak, aFlowBreak);
                }
            }

            return result;
        }

        public PGNodeCollection Nodes {
            get { return _Nodes; }
        }
    }
}
