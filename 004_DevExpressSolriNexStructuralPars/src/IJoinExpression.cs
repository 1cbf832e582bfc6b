namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A join expression node of the source model; LiteJoinExpression is its lite form.
	/// </summary>
	public interface IJoinExpression : IQueryExpressionBase {
		IExpressionCollection EqualsExpressions { get; }
		IInExpression InExpression { get; }
		IExpressionCollection JoinExpressions { get; }
	}
}
