namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A css page style node of the source model; LiteCssPageStyle is its lite form.
	/// </summary>
	public interface ICssPageStyle : ICssElement {
		ICssPropertyDeclarationCollection Properties { get; }
	}
}
