namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A flow break statement node of the source model; LiteFlowBreakStatement is its lite form.
	/// </summary>
	public interface IFlowBreakStatement : IStatement {
	}
}
