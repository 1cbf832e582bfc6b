namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A type check expression node of the source model; LiteTypeCheckExpression is its lite form.
	/// </summary>
	public interface ITypeCheckExpression : IBinaryOperatorExpression {
	}
}
