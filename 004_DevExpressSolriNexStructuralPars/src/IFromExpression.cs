namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A from expression node of the source model; LiteFromExpression is its lite form.
	/// </summary>
	public interface IFromExpression : IQueryExpressionBase {
		IExpressionCollection InExpressions { get; }
	}
}
