namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A css string literal node of the source model; LiteCssStringLiteral is its lite form.
	/// </summary>
	public interface ICssStringLiteral : ICssTerm {
	}
}
