namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A xml sequenced content particle node of the source model; LiteXmlSequencedContentParticle is its lite form.
	/// </summary>
	public interface IXmlSequencedContentParticle : IXmlContentParticle {
	}
}
