namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A where expression node of the source model; LiteWhereExpression is its lite form.
	/// </summary>
	public interface IWhereExpression : IQueryExpressionBase {
		IExpression WhereClause { get; }
	}
}
