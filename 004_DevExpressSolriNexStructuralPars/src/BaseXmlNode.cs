namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A node of an XML document-type declaration (&lt;!ATTLIST ...&gt;, an external id link); XmlNodeType
	/// says which.
	/// </summary>
	public abstract class BaseXmlNode : XmlNode {
		public override LanguageElementType ElementType { get { return LanguageElementType.XmlNode; } }
		public abstract XmlNodeType XmlNodeType { get; }
	}
	/// <summary>
	/// An attribute declared in an attribute list: name type default.
	/// </summary>
	public class XmlAttributeDeclaration : BaseXmlNode {
		public override XmlNodeType XmlNodeType { get { return XmlNodeType.Attribute; } }
	}
	/// <summary>
	/// &lt;!ATTLIST element attributes&gt;: the attribute declarations are its nodes.
	/// </summary>
	public class XmlAttributeListDeclaration : BaseXmlNode {
		public override XmlNodeType XmlNodeType { get { return XmlNodeType.AttributeList; } }
	}
	/// <summary>
	/// PUBLIC "id" "uri" of a declaration.
	/// </summary>
	public class NewExternalIDPublicLink : BaseXmlNode {
		public override XmlNodeType XmlNodeType { get { return XmlNodeType.NewExternalIDPublicLink; } }
	}
	/// <summary>
	/// SYSTEM "uri" of a declaration.
	/// </summary>
	public class NewExternalIDSystemLink : BaseXmlNode {
		public override XmlNodeType XmlNodeType { get { return XmlNodeType.NewExternalIDSystemLink; } }
	}
}
