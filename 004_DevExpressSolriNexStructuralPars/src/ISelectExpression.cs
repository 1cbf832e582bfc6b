namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A select expression node of the source model; LiteSelectExpression is its lite form.
	/// </summary>
	public interface ISelectExpression : IQueryExpressionBase {
		IElementCollection ReturnedElements { get; }
	}
}
