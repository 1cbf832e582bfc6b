namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A method call expression node of the source model; LiteMethodCallExpression is its lite form.
	/// </summary>
	public interface IMethodCallExpression : IExpression, IWithSource {
		IExpressionCollection Arguments { get; }
		IExpression Source { get; }
	}
}
