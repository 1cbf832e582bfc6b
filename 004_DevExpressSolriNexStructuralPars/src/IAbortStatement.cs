namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An abort statement node of the source model; LiteAbortStatement is its lite form.
	/// </summary>
	public interface IAbortStatement : IFlowBreakStatement {
	}
}
