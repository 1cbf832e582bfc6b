namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A complex expression node of the source model; LiteComplexExpression is its lite form.
	/// </summary>
	public interface IComplexExpression : IExpression {
		IExpressionCollection Expressions { get; }
	}
}
