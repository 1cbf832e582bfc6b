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
