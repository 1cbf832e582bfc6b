/*
 * Abstract node of a program graph that keeps a link to its parent node. Subclasses answer two
 * questions: how a named reference is assigned along the node's flow, and whether the flow is
 * broken.
 */
namespace DevExpress.SolriNex.StructuralParser.CodeAnalysis {
	public abstract class PGNode {

		private PGNode _Parent;
		public PGNode(PGNode parent) {
			_Parent = parent;
		}
		#region API
		/// <summary>
		/// The shorter overloads take flow breaks into account by default and pass no resolver to
		/// the abstract overload.
		/// </summary>
		public AssignmentAnalysisResult GetDetectionResult(string refName, out ReturnState returnState ) {
			return GetDetectionResult(refName, true, null, out returnState);
		}
		public AssignmentAnalysisResult GetDetectionResult(string refName, bool considerFlowBreaks, out ReturnState returnState) {
			return GetDetectionResult(refName, considerFlowBreaks, null, out returnState);
		}
		public abstract AssignmentAnalysisResult GetDetectionResult(string refName, bool considerFlowBreaks, ISourceTreeResolver resolver, out ReturnState returnState);
		public PGNode Parent {
			get { return _Parent; }
		}
		/// <summary>
		/// Gets a flow break analysis result. 
		/// </summary>
		public abstract FlowBreakAnalysisResult GetFlowBreakDetectionResult();
		public abstract FlowBreakAnalysisResult GetFlowBreakDetectionResult(out FlowBreakElementType flowBreak);
		#endregion
	}
}
