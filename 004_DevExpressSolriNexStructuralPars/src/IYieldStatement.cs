namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A yield statement node of the source model; LiteYieldStatement is its lite form.
	/// </summary>
	public interface IYieldStatement : IFlowBreakStatement {
	}
}
