namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A query expression node of the source model; LiteQueryExpression is its lite form.
	/// </summary>
	public interface IQueryExpression : IQueryExpressionBase {
		IExpression Translation { get; }
	}
}
