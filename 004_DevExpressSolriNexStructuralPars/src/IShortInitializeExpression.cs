namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A short initialize expression node of the source model; LiteShortInitializeExpression is its lite form.
	/// </summary>
	public interface IShortInitializeExpression : IExpression, IWithArguments {
		IExpressionCollection Arguments { get; }
	}
}
