using System;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The tags of an XML documentation comment that tools read.
	/// </summary>
	public enum XmlElementType {
		Other,
		Summary,
		Remarks,
		Param,
		TypeParam,
		Returns,
		Value,
		Exception,
		Example,
	}
	/// <summary>
	/// An element of an XML documentation comment (&lt;summary&gt;, &lt;param name="x"&gt;): its
	/// attributes are detail nodes, its content its nodes.
	/// </summary>
	public class XmlElement : XmlNode {
		public XmlElement(string name) {
			Name = name;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.XmlElement; }
		}
		/// <summary>
		/// The attribute of that name among the detail nodes; null when there is none.
		/// </summary>
		public XmlAttribute GetAttribute(string name) {
			for (int i = 0; i < DetailNodeCount; i++) {
				XmlAttribute attribute = DetailNodes[i] as XmlAttribute;
				if (attribute != null && attribute.Name == name)
					return attribute;
			}
			return null;
		}
		/// <summary>
		/// The tag the element's name stands for (case ignored); Other for any tag not listed.
		/// </summary>
		public XmlElementType XmlElementType {
			get {
				XmlElementType result;
				if (Name != null && Enum.TryParse(Name, true, out result))
					return result;
				return XmlElementType.Other;
			}
		}
	}
}
