namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A xml node node of the source model; LiteXmlNode is its lite form.
	/// </summary>
	public interface IXmlNode : IElement {
	}
}
