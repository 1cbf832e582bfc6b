namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A css comment tag node of the source model; LiteCssCommentTag is its lite form.
	/// </summary>
	public interface ICssCommentTag : ICssElement {
	}
}
