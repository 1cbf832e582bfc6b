namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A css number literal node of the source model; LiteCssNumberLiteral is its lite form.
	/// </summary>
	public interface ICssNumberLiteral : ICssTerm {
	}
}
