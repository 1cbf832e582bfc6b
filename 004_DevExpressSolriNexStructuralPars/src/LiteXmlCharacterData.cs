/*
 * Defines a character-data node for the lite XML tree that keeps no fields of its own; Clone
 * creates a new instance, CloneDataFrom copies only base node data into it, and the node reports
 * CharacterData as its type.
 */
using System; using System.ComponentModel;
namespace DevExpress.SolriNex.StructuralParser
{
    [Serializable]
    class LiteXmlCharacterData : LiteBaseXmlNode, IXmlCharacterData
    {
        public LiteXmlCharacterData() { }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options)
        {
            LiteXmlCharacterData result = new LiteXmlCharacterData();
            result.CloneDataFrom(this, options);
            return result;
        }

        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
        {
            if (source == null) return;
            base.CloneDataFrom(source, options);
            // When the source is some other node kind, only its base data is copied.
            if (!(source is LiteXmlCharacterData)) return;
            LiteXmlCharacterData reference = (LiteXmlCharacterData)source;
        }

        public override XmlNodeType XmlNodeType 
        {
            get { return XmlNodeType.CharacterData; }
        }

    }
}
