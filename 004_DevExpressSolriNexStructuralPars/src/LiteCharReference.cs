/*
 * Defines a character-reference node for the lite XML tree that keeps no fields of its own: Clone
 * builds a new instance and fills it through CloneDataFrom, which copies only base node data, and
 * XmlNodeType reports CharReference.
 */
using System; using System.ComponentModel;
namespace DevExpress.SolriNex.StructuralParser
{
    [Serializable]
    class LiteCharReference : LiteBaseXmlNode, IXmlCharReference
    {
        public LiteCharReference() { }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options)
        {
            LiteCharReference result = new LiteCharReference();
            result.CloneDataFrom(this, options);
            return result;
        }

        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
        {
            if (source == null) return;
            base.CloneDataFrom(source, options);
            // A source of another node kind stops here, after only its base data has been copied.
            if (!(source is LiteCharReference)) return;
            LiteCharReference reference = (LiteCharReference)source;
        }

        public override XmlNodeType XmlNodeType 
        {
            get { return XmlNodeType.CharReference; }
        }

    }
}
