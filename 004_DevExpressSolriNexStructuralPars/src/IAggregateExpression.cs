namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An aggregate expression node of the source model; LiteAggregateExpression is its lite form.
	/// </summary>
	public interface IAggregateExpression : IFromExpression {
		IElementCollection IntoElements { get; }
		IExpressionCollection QueryOperators { get; }
	}
}
