/*
 * A name node in the XML model that adds nothing to LiteBaseXmlNode but its node kind, so cloning
 * builds a LiteXmlName and copies only the base data.
 */
namespace DevExpress.SolriNex.StructuralParser
{
	using System;
	using System.ComponentModel;
	using System.CodeDom.Compiler;
	
	/// <summary>
	/// Summary description for LiteXmlName.
	/// </summary>
	[Serializable]
	class LiteXmlName: LiteBaseXmlNode, IXmlName
	{
		public LiteXmlName()
		{
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteXmlName clone = new LiteXmlName();
			clone.CloneDataFrom(this, options);
			return clone;
		}

		/// <summary>
		/// The type check returns either way, since there are no fields here to copy.
		/// </summary>
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if(source == null)
				return;
			base.CloneDataFrom (source, options);
			if(!(source is LiteXmlName))
				return;
		}

		public override XmlNodeType XmlNodeType {
			get { return XmlNodeType.Name; }
		}
	}
}
