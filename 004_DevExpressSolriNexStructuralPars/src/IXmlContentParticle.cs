namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A xml content particle node of the source model; LiteXmlContentParticle is its lite form.
	/// </summary>
	public interface IXmlContentParticle : IBaseXmlNode {
	}
}
