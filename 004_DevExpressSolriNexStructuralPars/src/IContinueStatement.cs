namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A continue statement node of the source model; LiteContinueStatement is its lite form.
	/// </summary>
	public interface IContinueStatement : IFlowBreakStatement {
	}
}
