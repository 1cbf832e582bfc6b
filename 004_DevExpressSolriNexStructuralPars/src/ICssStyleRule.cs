namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A css style rule node of the source model; LiteCssStyleRule is its lite form.
	/// </summary>
	public interface ICssStyleRule : ICssPageStyle {
		ICssSelectorCollection Selectors { get; }
	}
}
