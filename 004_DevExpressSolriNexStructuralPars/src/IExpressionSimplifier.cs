namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Simplifies an expression (removes redundant parts); returns the simplified expression.
	/// </summary>
	public interface IExpressionSimplifier {
		Expression Simplify(Expression expression);
	}
}
