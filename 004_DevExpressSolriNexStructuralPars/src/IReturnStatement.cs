namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A return statement node of the source model; LiteReturnStatementBase is its lite form.
	/// </summary>
	public interface IReturnStatement : IFlowBreakStatement {
		IExpression Expression { get; }
	}
}
