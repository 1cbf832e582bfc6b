namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A query expression base node of the source model; LiteQueryExpressionBase is its lite form.
	/// </summary>
	public interface IQueryExpressionBase : IExpression {
	}
}
