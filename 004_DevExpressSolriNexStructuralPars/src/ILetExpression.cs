namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A let expression node of the source model; LiteLetExpression is its lite form.
	/// </summary>
	public interface ILetExpression : IQueryExpressionBase {
		IElementCollection Declarations { get; }
	}
}
