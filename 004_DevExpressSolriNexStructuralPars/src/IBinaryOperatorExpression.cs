namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A binary operator expression node of the source model; LiteBinaryOperatorExpression is its lite form.
	/// </summary>
	public interface IBinaryOperatorExpression : IOperatorExpression {
		BinaryOperatorType BinaryOperator { get; }
		IExpression LeftSide { get; }
		IExpression RightSide { get; }
	}
}
