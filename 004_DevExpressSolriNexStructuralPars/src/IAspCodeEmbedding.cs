namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An asp code embedding node of the source model; LiteAspCodeEmbedding is its lite form.
	/// </summary>
	public interface IAspCodeEmbedding : IHtmlElement {
	}
}
