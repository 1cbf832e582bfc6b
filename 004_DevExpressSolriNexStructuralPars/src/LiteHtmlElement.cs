/*
 * Models an HTML element as an XML element with two lazily created lists, one of attributes and
 * one of child nodes. Additions go through a helper that attaches the element as this node's
 * child, while the public CodeChildren and Attributes getters return shared empty collections
 * instead of allocating. Visiting, child enumeration and replacement handle attributes and
 * children without the base traversal, which for an XML element has no children, and serialization
 * writes the name, then attributes, then children, the order ReadData expects.
 */
using System;
using System.Collections.Generic;
using DevExpress.Xml;
using System.ComponentModel;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser {
    [Serializable()]
    internal class LiteHtmlElement : LiteXmlElement, IHtmlElement {
        private LiteHtmlAttributeCollection _Attributes;
        private IElementCollection _ChildrenList;

        public LiteHtmlElement() : this(String.Empty) { }
        public LiteHtmlElement(string name) : base(name) {
        }


        /// <summary>
        /// Base Accept is not called; attributes are visited before children, matching the order
        /// GetAllChildren yields them.
        /// </summary>
        protected override void Accept(IElementVisitor visitor) {
            if (_Attributes != null)
                LiteModelUtils.VisitNodeList(_Attributes, visitor);
            if (_ChildrenList != null)
                LiteModelUtils.VisitNodeList(_ChildrenList, visitor);
        }

        protected override IEnumerable<IElement> GetAllChildren() {
            if (_Attributes != null)
                foreach (IElement element in _Attributes)
                    yield return element;

            if (_ChildrenList != null)
                foreach (IElement element in _ChildrenList)
                    yield return element;
        }

        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
            if (source == null)
                return;
            base.CloneDataFrom(source, options);

            if (!(source is LiteHtmlElement))
                return;
            LiteHtmlElement liteSource = (LiteHtmlElement)source;

            if (liteSource._Attributes != null) {
                // Each list is deep-cloned with the caller's options and then passed to SetParent;
                // a null source list leaves the clone's field null so it stays unallocated.
                _Attributes = liteSource._Attributes.DeepClone(options) as LiteHtmlAttributeCollection;
                SetParent(_Attributes);
            }
            if (liteSource._ChildrenList != null) {
                _ChildrenList = liteSource._ChildrenList.DeepClone(options);
                SetParent(_ChildrenList);
            }
        }

        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
            // Children are searched before attributes; an element found in neither goes to the
            // base class, which for LiteXmlElement does nothing.
            if (LiteElementHelper.Contains(_ChildrenList, oldElement)) {
                LiteElementHelper.Replace(_ChildrenList, oldElement, newElement);
                return;
            }
            if (LiteElementHelper.Contains(_Attributes, oldElement)) {
                LiteElementHelper.Replace(_Attributes, oldElement, newElement);
                return;
            }
            base.ReplaceChild(oldElement, newElement);
        }

        public override void AddChild(LiteElement element) {
            if (element == null)
                return;
            // ChildrenList creates the child list on first use, so a null element returns before
            // any allocation.
            this.AddElement(ChildrenList, element);
        }

        public void AddAttribute(IHtmlAttribute attribute) {
            // An attribute that is not a LiteHtmlAttribute becomes null through the cast and is
            // ignored by the other overload.
            this.AddAttribute(attribute as LiteHtmlAttribute);
        }

        public void AddAttribute(LiteHtmlAttribute attribute) {
            if (attribute == null)
                return;
            this.AddElement(HtmlAttributes, attribute);
        }

        public void RemoveAttribute(LiteHtmlAttribute attribute) {
            LiteElementHelper.RemoveElement(_Attributes, attribute);
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options) {
            LiteHtmlElement result = new LiteHtmlElement();
            result.CloneDataFrom(this, options);
            return result;
        }


        public override void ReadData(BinaryReader reader) {
            base.ReadData(reader);
            // Attributes are read before children, mirroring WriteData; swapping either side would
            // misread the stream.
            this.ReadElements<LiteHtmlAttributeCollection>(ref _Attributes, reader, FirstSourceFile);
            this.ReadElements<IElementCollection>(ref _ChildrenList, reader, FirstSourceFile);
        }

        public override void WriteData(BinaryWriter writer) {
            base.WriteData(writer);

            LiteElement.Write(writer, _Attributes);
            LiteElement.Write(writer, _ChildrenList);
        }

        private LiteHtmlAttributeCollection HtmlAttributes {
            get {
                if (_Attributes == null)
                    _Attributes = new LiteHtmlAttributeCollection();
                return _Attributes;
            }
        }

        private IElementCollection ChildrenList {
            get {
                if (_ChildrenList == null)
                    _ChildrenList = new IElementCollection();
                return _ChildrenList;
            }
        }

        #region IElement Members
        public override IElementCollection CodeChildren {
            get {
                // Returns a shared empty collection when the field is null, so reading children
                // never allocates the list.
                if (_ChildrenList == null)
                    return EmptyLiteElements.EmptyIElementCollection;
                return _ChildrenList;
            }
        }

        #endregion

        #region IHtmlElement Members

        public IHtmlAttributeCollection Attributes {
            get {
                if (_Attributes == null)
                    return EmptyLiteElements.EmptyIHtmlAttributeCollection;
                return _Attributes;
            }
        }

        #endregion
    }
}
