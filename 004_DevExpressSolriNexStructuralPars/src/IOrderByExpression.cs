namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An order by expression node of the source model; LiteOrderByExpression is its lite form.
	/// </summary>
	public interface IOrderByExpression : IQueryExpressionBase {
		IExpressionCollection Orderings { get; }
	}
}
