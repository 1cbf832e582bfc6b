namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An asp directive node of the source model; LiteAspDirective is its lite form.
	/// </summary>
	public interface IAspDirective : IHtmlElement {
	}
}
