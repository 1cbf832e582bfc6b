namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A null coalescing expression node of the source model; LiteNullCoalescingExpression is its lite form.
	/// </summary>
	public interface INullCoalescingExpression : IBinaryOperatorExpression {
	}
}
