namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A xml attribute node of the source model; LiteXmlAttribute is its lite form.
	/// </summary>
	public interface IXmlAttribute : IXmlNode {
	}
}
