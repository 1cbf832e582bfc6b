/*
 * Defines external-ID link nodes for the lite XML model: an abstract base with no members, a
 * system link and a public link. Neither concrete link stores data beyond its base node, so
 * cloning copies only base data, and both override Accept and ReplaceChild with empty bodies. They
 * differ in the base class they derive from and in the node type they report.
 */
using System; using System.Collections; using System.Collections.Generic; using System.ComponentModel; using System.Diagnostics;
namespace DevExpress.SolriNex.StructuralParser {
    #region LiteNewExternalIDLink
	[Serializable]
	abstract class LiteNewExternalIDLink : LiteBaseXmlNode, INewExternalIDLink
    {
		protected LiteNewExternalIDLink()
		{
		}
    }
    #endregion
	#region LiteNewExternalIDSystemLink
	[Serializable]
	class LiteNewExternalIDSystemLink : LiteBaseXmlNode, INewExternalIDSystemLink
    {
		public LiteNewExternalIDSystemLink()
		{
		}

        [EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options)
        {
			LiteNewExternalIDSystemLink result = new LiteNewExternalIDSystemLink();
            result.CloneDataFrom(this, options);
            return result;
        }

		/// <summary>
		/// With no body, a visitor passed here reaches neither base content nor any child.
		/// </summary>
		protected override void Accept(IElementVisitor visitor)
		{
		}
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
		{
			if (source == null) return;
			base.CloneDataFrom(source, options);
			if (!(source is LiteNewExternalIDSystemLink)) return;
			LiteNewExternalIDSystemLink reference = (LiteNewExternalIDSystemLink)source;
		}
		/// <summary>
		/// Replace requests are ignored outright, without falling back to the base handling.
		/// </summary>
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
		{
		}

        public override XmlNodeType XmlNodeType 
        { 
            get { return XmlNodeType.ExternalIDSystemLink; }
        }
	}
    #endregion
    #region LiteNewExternalPublicLink
	/// <summary>
	/// Derives from the abstract LiteNewExternalIDLink, so it can be held through that base type.
	/// </summary>
	[Serializable]
	class LiteNewExternalPublicLink : LiteNewExternalIDLink, INewExternalPublicLink
	{
		public LiteNewExternalPublicLink()
		{
		}

        [EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options)
		{
			LiteNewExternalPublicLink result = new LiteNewExternalPublicLink();
			result.CloneDataFrom(this, options);
			return result;
		}
		protected override void Accept(IElementVisitor visitor)
		{
		}
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
		{
			if (source == null) return;
			base.CloneDataFrom(source, options);
			if (!(source is LiteNewExternalPublicLink)) return;
			LiteNewExternalPublicLink reference = (LiteNewExternalPublicLink)source;
		}
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
		{
		}

        public override XmlNodeType XmlNodeType 
        { 
            get { return XmlNodeType.ExternalIDPublicLink; }
        }
    }
    #endregion
}
