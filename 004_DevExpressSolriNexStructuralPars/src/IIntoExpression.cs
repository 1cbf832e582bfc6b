namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An into expression node of the source model; LiteIntoExpression is its lite form.
	/// </summary>
	public interface IIntoExpression : IQueryExpressionBase {
		IQueryIdent IntoTarget { get; }
	}
}
