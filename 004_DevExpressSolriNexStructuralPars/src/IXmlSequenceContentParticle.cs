namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A xml sequence content particle node of the source model; LiteXmlSequenceContentParticale is its lite form.
	/// </summary>
	public interface IXmlSequenceContentParticle : IXmlSequencedContentParticle {
	}
}
