namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A css charset declaration node of the source model; LiteCssCharsetDeclaration is its lite form.
	/// </summary>
	public interface ICssCharsetDeclaration : ICssElement {
	}
}
