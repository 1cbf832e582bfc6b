using System;
using DevExpress.Xml;

namespace DevExpress.SolriNex.StructuralParser {
    /// <summary>
    /// Base for XML nodes; resolution is delegated to the supplied resolver.
    /// </summary>
    [Serializable()]
    internal abstract class LiteXmlNode : LiteSolidElement, IXmlNode {

        #region IXmlNode Members
        /// <summary>
        /// Returns null rather than throwing when no resolver is given.
        /// </summary>
        public virtual IElement Resolve(ISourceTreeResolver resolver) {
            if (resolver == null)
                return null;
            return resolver.Resolve(this);
        }
        #endregion

        /// <summary>
        /// Adds a child node or attribute to one of the node's lists, as this node's child.
        /// </summary>
        protected void AddElement(System.Collections.IList list, LiteElement element) {
            LiteElementHelper.AddElement(this, list, element);
        }

        #region IElement Members
        public override LanguageElementType ElementType { get { return LanguageElementType.XmlElement; } }

        #endregion
    }
}
