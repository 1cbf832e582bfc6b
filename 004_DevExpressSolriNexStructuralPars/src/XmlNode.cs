namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A node of a markup document of the source tree: the HTML, XAML and ASP.NET elements and
	/// attributes, and the nodes of an XML document-type declaration (BaseXmlNode).
	/// </summary>
	public abstract class XmlNode : LanguageElement {
	}
}
