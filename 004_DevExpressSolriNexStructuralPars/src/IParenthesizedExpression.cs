namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A parenthesized expression node of the source model; LiteParenthesizedExpression is its lite form.
	/// </summary>
	public interface IParenthesizedExpression : IExpression {
		IExpression Expression { get; }
	}
}
