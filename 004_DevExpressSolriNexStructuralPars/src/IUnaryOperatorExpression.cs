namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An unary operator expression node of the source model; LiteUnaryOperatorExpression is its lite form.
	/// </summary>
	public interface IUnaryOperatorExpression : IOperatorExpression {
		IExpression Expression { get; }
		bool IsPostOperator { get; }
		UnaryOperatorType UnaryOperator { get; }
	}
}
