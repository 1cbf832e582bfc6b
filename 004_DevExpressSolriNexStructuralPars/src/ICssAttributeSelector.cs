namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A css attribute selector node of the source model; LiteCssAttributeSelector is its lite form.
	/// </summary>
	public interface ICssAttributeSelector : ICssSelector {
	}
}
