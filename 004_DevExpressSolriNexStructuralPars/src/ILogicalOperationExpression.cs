namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A logical operation expression node of the source model; LiteLogicalOperationExpression is its lite form.
	/// </summary>
	public interface ILogicalOperationExpression : IBinaryOperatorExpression {
		LogicalOperator LogicalOperator { get; }
	}
}
