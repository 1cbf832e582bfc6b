namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An unary increment expression node of the source model; LiteUnaryIncrementExpression is its lite form.
	/// </summary>
	public interface IUnaryIncrementExpression : IUnaryOperatorExpression {
	}
}
