namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Builds the logical opposite of a condition in a language's terms (a parser gives one).
	/// </summary>
	public interface IExpressionInverter {
		Expression Invert(Expression expression);
	}
}
