namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A css style sheet node of the source model; LiteCssStyleSheet is its lite form.
	/// </summary>
	public interface ICssStyleSheet : ICssElement {
		ICssElementCollection CssElements { get; }
	}
}
