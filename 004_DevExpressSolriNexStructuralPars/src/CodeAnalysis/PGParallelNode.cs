/*
 * Models alternatives: the children are paths of which one runs, such as the branches of an if or
 * the cases of a switch. Each rule delegates to the Parallel form of the shared rule classes, and
 * ToString joins the children with |.
 */
namespace DevExpress.SolriNex.StructuralParser.CodeAnalysis {
    public class PGParallelNode : PGCompositeNode {
        public PGParallelNode(PGNode parent)
            : base(parent) {
            _OperationLabel = "|";
        }

        /// <summary>
        /// The return state of earlier alternatives is ignored, since they do not run before the
        /// next one.
        /// </summary>
        protected override AssignmentAnalysisResult ApplyDetectionRule(AssignmentAnalysisResult first, AssignmentAnalysisResult second, ReturnState returnAfterFirstMember) {
            return AssignmentAnalysisRules.Parallel(first, second);
        }

        protected override ReturnState ApplyReturnStateRule(ReturnState firstState, ReturnState secondState) {
            return ReturnStateRules.Parallel(firstState, secondState);
        }

        protected override FlowBreakAnalysisResult ApplyFlowBreakDetectionRule(FlowBreakAnalysisResult first, FlowBreakAnalysisResult second) {
            return FlowBreakAnalysisRules.Parallel(first, second);
        }

        protected override FlowBreakElementType GetCommonFlowBreakElement(FlowBreakElementType first, FlowBreakElementType second) {
            return FlowBreakAnalysisRules.GetParallelFlowBreakElement(first, second);
        }
    }
}
