namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A css element node of the source model; LiteCssElement is its lite form.
	/// </summary>
	public interface ICssElement : IElement {
	}
}
