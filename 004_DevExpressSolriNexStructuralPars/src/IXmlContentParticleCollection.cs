namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The content particles of a XML content model.
	/// </summary>
	public interface IXmlContentParticleCollection : System.Collections.IEnumerable {
		int Count { get; }
		IXmlContentParticle this[int index] { get; }
	}
}
