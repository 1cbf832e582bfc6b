namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A css identifier reference node of the source model; LiteCssIdentifierReference is its lite form.
	/// </summary>
	public interface ICssIdentifierReference : ICssTerm {
	}
}
