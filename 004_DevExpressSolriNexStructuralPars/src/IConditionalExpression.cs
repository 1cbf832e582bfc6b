namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A conditional expression node of the source model; LiteConditionalExpression is its lite form.
	/// </summary>
	public interface IConditionalExpression : IExpression {
		IExpression Condition { get; }
		IExpression FalseExpression { get; }
		IExpression TrueExpression { get; }
	}
}
