/*
 * Represents a field that is also an ASPX tag. On top of the base field data, it holds a reference
 * to a linked element and a run-at-server flag, and it always reports IsAspxTag as true. Clone
 * creates an empty instance and lets CloneDataFrom copy the base data and the link. ReadData and
 * WriteData add only the flag, placed after the base field data.
 */
using System.ComponentModel;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser
{
    [System.Serializable]
    internal class LiteAspxFieldElement : LiteFieldElement
    {
        /// <summary>
        /// Reference to another element, exposed through NodeLink. It is set by the three-argument
        /// constructor or by the property, and CloneDataFrom carries it over.
        /// </summary>
        private IElement _NodeLink;
        /// <summary>
        /// Run-at-server flag. It is the only field this class adds to the binary stream.
        /// </summary>
        private bool _IsRunAtServer;

        public LiteAspxFieldElement()
        {
        }

        public LiteAspxFieldElement(string name, LiteTypeReferenceExpression type)
            : base(name, type)
        {
        }

        public LiteAspxFieldElement(string name, LiteTypeReferenceExpression type, IElement nodeLink)
            : base(name, type)
        {
            _NodeLink = nodeLink;
        }

        protected override void Accept(IElementVisitor visitor)
        {
            base.Accept(visitor);
        }

        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
        {
            if (source == null) return;
            base.CloneDataFrom(source, options);
            if (!(source is LiteAspxFieldElement))
                return;
            LiteAspxFieldElement sourceElement = (LiteAspxFieldElement)source;
            // Only the reference is copied, so the clone and the source point to the same linked
            // element object.
            _NodeLink = sourceElement._NodeLink;
        }

        public void AddElement(LiteElement child)
        {
            AddChild(child);
        }

        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
        {
            base.ReplaceChild(oldElement, newElement);
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options)
        {
            // Creating a LiteAspxFieldElement here, not the base type, keeps the copy's IsAspxTag
            // and flag behaviour. CloneDataFrom then fills in the data.
            LiteAspxFieldElement newElement = new LiteAspxFieldElement();
            newElement.CloneDataFrom(this, options);
            return newElement;
        }

        public override void ReadData(BinaryReader reader)
        {
            base.ReadData(reader);
            // The flag is read right after the base data, in the position where WriteData writes
            // it.
            _IsRunAtServer = reader.ReadBoolean();
        }

        public override void WriteData(BinaryWriter writer)
        {
            base.WriteData(writer);
            writer.Write(_IsRunAtServer);
        }
        #region IAspxTagElement Members

        public override IElement NodeLink
        {
            get
            {
                return _NodeLink;
            }
            set
            {
                _NodeLink = value;
            }
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public override bool IsAspxTag
        {
            get
            {
                return true;
            }
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public override bool IsRunAtServer
        {
            get
            {
                return _IsRunAtServer;
            }
            set
            {
                _IsRunAtServer = value;
            }
        }
        #endregion
    }
}
