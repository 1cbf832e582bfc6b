/*
 * Represents a metadata attribute as a named element with one optional child, a qualifier
 * expression that is made a child of the attribute whenever it is assigned. Visiting, child
 * enumeration, replacement and cloning all work through that single qualifier. Binary
 * serialization adds the qualifier after the base data, and reading restores it in the same order.
 * Arguments are always empty and no target node is reported.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser
{
    [Serializable]
    internal class LiteMetaDataAttributeElement : LiteMetaDataElement, IAttributeElement, IElement, IWithSource
    {
        private string _Name;
        private LiteMetaDataExpression _Qualifier;

        public LiteMetaDataAttributeElement()
        {
        }

        /// <summary>
        /// Every assignment of the qualifier passes through here, so a non-null value always gets
        /// this attribute as its parent; null simply clears it.
        /// </summary>
        protected void SetQualifier(LiteMetaDataExpression qualifier)
        {
            _Qualifier = qualifier;
            if (_Qualifier != null)
                _Qualifier.SetParent(this);
        }

        protected override void Accept(IElementVisitor visitor)
        {
            if (_Qualifier != null)
                visitor.Visit(_Qualifier);
        }

        protected override IEnumerable<IElement> GetAllChildren()
        {
            if (_Qualifier != null)
                yield return _Qualifier;
        }

        /// <summary>
        /// Base data is copied first, then the name and a deep clone of the qualifier. A null
        /// source is ignored, and a source of another type contributes only base data. A source
        /// without a qualifier leaves any existing qualifier here unchanged.
        /// </summary>
        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
        {
            if (source == null)
                return;
            base.CloneDataFrom(source, options);
            if (!(source is LiteMetaDataAttributeElement))
                return;
            LiteMetaDataAttributeElement element = (LiteMetaDataAttributeElement)source;
            _Name = element.Name;
            if (element._Qualifier != null)
                SetQualifier(element._Qualifier.Clone(options) as LiteMetaDataExpression);
        }

        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
        {
            // Only the qualifier can be replaced; a new element that is not a
            // LiteMetaDataExpression becomes a null qualifier.
            if (_Qualifier == oldElement)
                SetQualifier(newElement as LiteMetaDataExpression);
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options)
        {
            // CloneDataFrom fills a fresh instance, so the clone gets its own copy of the
            // qualifier rather than sharing it.
            LiteMetaDataAttributeElement element = new LiteMetaDataAttributeElement();
            element.CloneDataFrom(this, options);
            return element;
        }

        public LiteMetaDataAttributeElement(string name)
        {
            _Name = name;
        }

        public LiteMetaDataAttributeElement(string name, LiteMetaDataExpression qualifier)
        {
            _Name = name;
            SetQualifier(qualifier);
        }

        public override void WriteData(BinaryWriter writer)
        {
            base.WriteData(writer);
            // ReadData must read in this same order.
            LiteMetaDataElement.Write(writer, _Qualifier);
        }

        public override void ReadData(BinaryReader reader)
        {
            base.ReadData(reader);
            // Going through the property setter reparents the restored qualifier to this
            // attribute.
            this.Qualifier = (LiteMetaDataExpression) LiteMetaDataElement.Read(reader);
        }

        public override string Name
        {
            get
            {
                return _Name;
            }
            set
            {
                _Name = value;
            }
        }

        public IExpressionCollection Arguments
        {
            get
            {
                return EmptyLiteElements.EmptyIExpressionCollection;
            }
        }

        public bool HasTargetNode
        {
            get
            {
                return false;
            }
        }

        public IExpression Qualifier
        {
            get
            {
                return _Qualifier;
            }
            set
            {
                // Any expression that is not a LiteMetaDataExpression is stored as null.
                SetQualifier(value as LiteMetaDataExpression);
            }
        }

        public override LanguageElementType ElementType
        {
            get
            {
                return LanguageElementType.Attribute;
            }
        }

        public override int ImageIndex
        {
            get
            {
                return 71;
            }
        }

        #region IWithSource Members

        IExpression IWithSource.Source
        {
            get
            {
                return this.Qualifier;
            }
        }
        #endregion
    }
}
