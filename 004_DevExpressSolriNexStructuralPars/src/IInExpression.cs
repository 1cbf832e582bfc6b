namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An in expression node of the source model; LiteInExpression is its lite form.
	/// </summary>
	public interface IInExpression : IQueryExpressionBase {
		IExpression Expression { get; }
		IQueryIdent QueryIdent { get; }
	}
}
