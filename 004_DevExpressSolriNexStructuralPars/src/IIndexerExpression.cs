namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An indexer expression node of the source model; LiteIndexerExpression is its lite form.
	/// </summary>
	public interface IIndexerExpression : IExpression, IWithSource {
		IExpressionCollection Arguments { get; }
		IExpression Source { get; }
	}
}
