namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An ordering expression node of the source model; LiteOrderingExpression is its lite form.
	/// </summary>
	public interface IOrderingExpression : IQueryExpressionBase {
		OrderingType Order { get; }
		IExpression Ordering { get; }
	}
}
