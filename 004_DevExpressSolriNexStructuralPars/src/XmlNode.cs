namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A node of a markup document of the source tree: the HTML, XAML and ASP.NET elements and
	/// attributes, and the nodes of an XML document-type declaration (BaseXmlNode).
	/// </summary>
	public abstract class XmlNode : LanguageElement {
	}
	/// <summary>
	/// An attribute of a markup element (name="value"); ValueRange is the value's range with its quotes.
	/// </summary>
	public class XmlAttribute : XmlNode {
		public XmlAttribute() {
		}
		public XmlAttribute(string name) {
			Name = name;
		}
		public override LanguageElementType ElementType { get { return LanguageElementType.XmlAttribute; } }
		public string Value { get; set; }
		public SourceRange ValueRange { get; set; }
	}
}
