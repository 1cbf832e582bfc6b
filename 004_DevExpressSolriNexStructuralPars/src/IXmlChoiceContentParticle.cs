namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A xml choice content particle node of the source model; LiteXmlChoiceContentParticle is its lite form.
	/// </summary>
	public interface IXmlChoiceContentParticle : IXmlSequencedContentParticle {
	}
}
