namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An equals expression node of the source model; LiteEqualsExpression is its lite form.
	/// </summary>
	public interface IEqualsExpression : IBinaryOperatorExpression {
	}
}
