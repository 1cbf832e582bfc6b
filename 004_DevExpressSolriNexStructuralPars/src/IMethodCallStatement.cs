namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A method call statement node of the source model; LiteMethodCallStatement is its lite form.
	/// </summary>
	public interface IMethodCallStatement : IStatement, IWithSource {
		IExpressionCollection Arguments { get; }
		IExpression Source { get; }
	}
}
