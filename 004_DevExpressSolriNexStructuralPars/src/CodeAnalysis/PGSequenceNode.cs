/*
 * Models parts that run one after another, in child order. Each rule delegates to the Sequence
 * form of the shared rule classes, and ToString joins the children with +.
 */
namespace DevExpress.SolriNex.StructuralParser.CodeAnalysis {
    public class PGSequenceNode : PGCompositeNode {
        public PGSequenceNode(PGNode parent)
            : base(parent) {
            _OperationLabel = "+";
        }

        /// <summary>
        /// Receives the return state of the children already folded, so a return earlier in the
        /// sequence can shape the combination.
        /// </summary>
        protected override AssignmentAnalysisResult ApplyDetectionRule(AssignmentAnalysisResult first, AssignmentAnalysisResult second, ReturnState returnAfterFirstMember) {
            return AssignmentAnalysisRules.Sequence(first, second, returnAfterFirstMember);
        }

        protected override ReturnState ApplyReturnStateRule(ReturnState firstState, ReturnState secondState) {
            return ReturnStateRules.Sequence(firstState, secondState);
        }

        protected override FlowBreakAnalysisResult ApplyFlowBreakDetectionRule(FlowBreakAnalysisResult first, FlowBreakAnalysisResult second) {
            return FlowBreakAnalysisRules.Sequence(first, second);
        }

        protected override FlowBreakElementType GetCommonFlowBreakElement(FlowBreakElementType first, FlowBreakElementType second) {
            return FlowBreakAnalysisRules.GetSequenceFlowBreakElement(first, second);
        }
    }
}
