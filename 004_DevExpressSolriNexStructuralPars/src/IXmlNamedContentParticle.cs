namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A xml named content particle node of the source model; LiteXmlNamedContentParticle is its lite form.
	/// </summary>
	public interface IXmlNamedContentParticle : IBaseXmlNode {
	}
}
