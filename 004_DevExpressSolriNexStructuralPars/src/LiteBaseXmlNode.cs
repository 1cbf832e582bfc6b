/*
 * Defines an XML node element with no content of its own: it has no children, visits nothing,
 * ignores child replacement and reports XmlNodeType.None. Cloning builds a fresh instance and
 * copies only what the base CloneDataFrom copies, because this class declares no fields.
 */
namespace DevExpress.SolriNex.StructuralParser {
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;

    [Serializable]
    class LiteBaseXmlNode : LiteXmlNode, IBaseXmlNode
    {
        public LiteBaseXmlNode()
        {
        }

        protected override void Accept(IElementVisitor visitor) {
        }
        protected override IEnumerable<IElement> GetAllChildren() {
            yield break;
        }
        /// <summary>
        /// A null source returns before the base copy runs. After the base copy, the type test
        /// finds nothing further to copy, since this class adds no state.
        /// </summary>
        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
            if (source == null)
                return;
            base.CloneDataFrom(source, options);
            LiteBaseXmlNode _source = source as LiteBaseXmlNode;
            if (_source == null)
                return;
        }
        /// <summary>
        /// Builds a blank instance with the parameterless constructor, then fills it through
        /// CloneDataFrom.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options) {
            LiteBaseXmlNode clone = new LiteBaseXmlNode();
            clone.CloneDataFrom(this, options);
            return clone;
        }
        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
        }
        public override int ImageIndex
        {
            get { return 58; }
        }
        #region IBaseXmlNode Members
        /// <summary>
        /// Virtual, so a derived node can report its own kind. This class returns None.
        /// </summary>
        public virtual XmlNodeType XmlNodeType
        {
            get { return XmlNodeType.None; }
        }
        #endregion
    }
}
