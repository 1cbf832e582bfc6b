namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A css term node of the source model; LiteCssTerm is its lite form.
	/// </summary>
	public interface ICssTerm : ICssElement {
	}
}
