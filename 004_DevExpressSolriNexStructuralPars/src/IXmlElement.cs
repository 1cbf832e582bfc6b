namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A xml element node of the source model; LiteXmlElement is its lite form.
	/// </summary>
	public interface IXmlElement : IXmlNode {
	}
}
