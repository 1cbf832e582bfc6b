namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An unary decrement expression node of the source model; LiteUnaryDecrementExpression is its lite form.
	/// </summary>
	public interface IUnaryDecrementExpression : IUnaryOperatorExpression {
	}
}
