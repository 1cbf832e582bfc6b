/*
 * Represents a named XML element with no children of its own: visiting, child enumeration and
 * child replacement do nothing, and the only extra state is the name, serialized after the base
 * node data.
 */
using System;
using System.Collections.Generic;
using DevExpress.Xml;
using System.IO;
using System.ComponentModel;

namespace DevExpress.SolriNex.StructuralParser {
    [Serializable()]
    internal class LiteXmlElement : LiteXmlNode, IXmlElement {
        private string _Name;

        public LiteXmlElement() : this(String.Empty) { }
        /// <summary>
        /// The parameterless constructor passes an empty string, so a newly built element's name is
        /// empty rather than null.
        /// </summary>
        public LiteXmlElement(string name) {
            _Name = name;
        }

        protected override void Accept(IElementVisitor visitor) {
        }

        protected override IEnumerable<IElement> GetAllChildren() {
            yield break;
        }


        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options) {
            LiteXmlElement result = new LiteXmlElement();
            result.CloneDataFrom(this, options);
            return result;
        }

        #region IXmlElement Members

        public override IElement Resolve(ISourceTreeResolver resolver) {
            // A null resolver yields null; otherwise resolution is delegated to the resolver with
            // this element.
            if (resolver == null)
                return null;
            return resolver.Resolve(this);
        }

        #endregion

        /// <summary>
        /// Leaf element: replacement requests are ignored, and subclasses that hold children fall
        /// back to this no-op.
        /// </summary>
        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
        }

        public override void ReadData(BinaryReader reader) {
            base.ReadData(reader);
            // The name is read after the base data, mirroring WriteData.
            _Name = reader.ReadString();
        }

        public override void WriteData(BinaryWriter writer) {
            base.WriteData(writer);
            writer.Write(_Name);
        }
        #region IElement Members

        public override LanguageElementType ElementType { get { return LanguageElementType.XmlElement; } }

        public override int ImageIndex { get { return 134; } }

        #endregion

        public override string Name {
            get {
                return _Name;
            }
            set {
                _Name = value;
            }
        }
    }
}
