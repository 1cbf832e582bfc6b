namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A xml mixed content spec node of the source model; LiteXmlMixedContentSpec is its lite form.
	/// </summary>
	public interface IXmlMixedContentSpec : IXmlBaseContentSpec {
	}
}
