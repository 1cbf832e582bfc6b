namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A break statement node of the source model; LiteBreakStatement is its lite form.
	/// </summary>
	public interface IBreakStatement : IFlowBreakStatement {
	}
}
