namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A ctype expression node of the source model; LiteCTypeExpression is its lite form.
	/// </summary>
	public interface ICTypeExpression : ITypeCastExpression {
	}
}
