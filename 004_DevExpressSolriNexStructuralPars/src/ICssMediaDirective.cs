namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A css media directive node of the source model; LiteCssMediaDirective is its lite form.
	/// </summary>
	public interface ICssMediaDirective : ICssElement {
	}
}
