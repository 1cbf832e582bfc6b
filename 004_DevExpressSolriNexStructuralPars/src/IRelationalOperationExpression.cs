namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A relational operation expression node of the source model; LiteRelationalOperationExpression is its lite form.
	/// </summary>
	public interface IRelationalOperationExpression : IBinaryOperatorExpression {
		RelationalOperator RelationalOperator { get; }
	}
}
