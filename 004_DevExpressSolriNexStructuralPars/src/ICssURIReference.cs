namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A css urireference node of the source model; LiteCssURIReference is its lite form.
	/// </summary>
	public interface ICssURIReference : ICssTerm {
	}
}
