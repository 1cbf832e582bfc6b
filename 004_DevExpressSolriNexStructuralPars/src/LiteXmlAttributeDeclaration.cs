/*
 * Defines an attribute-declaration node with no data of its own; cloning copies only base node
 * data, and the node reports AttributeDeclaration as its type.
 */
using System; using System.ComponentModel;
namespace DevExpress.SolriNex.StructuralParser
{
    [Serializable]
    class LiteXmlAttributeDeclaration : LiteBaseXmlNode, IXmlAttributeDeclaration
    {
        public LiteXmlAttributeDeclaration() { }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options)
        {
            LiteXmlAttributeDeclaration result = new LiteXmlAttributeDeclaration();
            result.CloneDataFrom(this, options);
            return result;
        }

        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
        {
            if (source == null) return;
            base.CloneDataFrom(source, options);
            if (!(source is LiteXmlAttributeDeclaration)) return;
            LiteXmlAttributeDeclaration reference = (LiteXmlAttributeDeclaration)source;
        }

        /// <summary>
        /// Both overrides have empty bodies, so a visitor given to this node reaches nothing
        /// further and a replace request changes nothing, not even through the base handling.
        /// </summary>
        protected override void Accept(IElementVisitor visitor) { }
        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) { }

        public override XmlNodeType XmlNodeType 
        { 
            get { return XmlNodeType.AttributeDeclaration; }
        }
    }
}
