namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A base xml node node of the source model; LiteBaseXmlNode is its lite form.
	/// </summary>
	public interface IBaseXmlNode : IXmlNode {
	}
}
