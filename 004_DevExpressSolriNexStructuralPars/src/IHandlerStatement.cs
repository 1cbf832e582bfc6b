namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A handler statement node of the source model; LiteHandlerStatement is its lite form.
	/// </summary>
	public interface IHandlerStatement : IStatement {
		IExpression Expression { get; }
	}
}
