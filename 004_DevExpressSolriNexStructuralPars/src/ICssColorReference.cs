namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A css color reference node of the source model; LiteCssColorReference is its lite form.
	/// </summary>
	public interface ICssColorReference : ICssTerm {
	}
}
