namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An if operator expression node of the source model; LiteIfOperatorExpression is its lite form.
	/// </summary>
	public interface IIfOperatorExpression : IConditionalExpression {
	}
}
