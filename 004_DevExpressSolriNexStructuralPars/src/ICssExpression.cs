namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A css expression node of the source model; LiteCssExpression is its lite form.
	/// </summary>
	public interface ICssExpression : ICssElement {
		ICssTerm PrimitiveValue { get; }
	}
}
