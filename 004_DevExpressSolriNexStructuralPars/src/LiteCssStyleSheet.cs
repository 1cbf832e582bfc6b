/*
 * Holds a CSS style sheet as an ordered list of CSS elements owned by the sheet. Elements are
 * parented to the sheet when added or cloned, and the list is created only when the first element
 * arrives, so traversal, replacement and the interface property must cope with a null list.
 * Visiting and child enumeration run the base-class step before the sheet's elements, and ReadData
 * reads the list after the base data in the same order WriteData writes it.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.ComponentModel;

namespace DevExpress.SolriNex.StructuralParser {
    internal class LiteCssStyleSheet : LiteCssElement, ICssStyleSheet {
        private LiteCssElementCollection _CssElements;

        public LiteCssStyleSheet() {
        }

        protected override void Accept(IElementVisitor visitor) {
            base.Accept(visitor);
            if (_CssElements != null)
                foreach (var element in _CssElements)
                    visitor.Visit(element);
        }

        protected override IEnumerable<IElement> GetAllChildren() {
            var children = base.GetAllChildren();
            foreach (var element in children) 
                yield return element;

            if (_CssElements == null) 
                yield break;

            foreach (var element in _CssElements) 
                yield return element;
        }

        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
            if (source == null)
                return;

            base.CloneDataFrom(source, options);

            LiteCssStyleSheet liteSource = source as LiteCssStyleSheet;
            // A source with no element list leaves this sheet's list as it was instead of creating
            // an empty one.
            if ((liteSource == null) || (liteSource._CssElements == null))
                return;

            _CssElements = new LiteCssElementCollection();
            foreach (var element in liteSource._CssElements) {
                // Each cloned element is parented to this sheet before it is added.
                var clonedElement = (LiteElement)element.Clone();
                clonedElement.SetParent(this);
                _CssElements.Add(clonedElement);
            }
        }

        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
            if (_CssElements == null) {
                base.ReplaceChild(oldElement, newElement);
                return;
            }      
            int foundElement = _CssElements.IndexOf(oldElement);
            // A match is overwritten in place, even when newElement is null; only elements absent
            // from this list fall through to the base class.
            if (foundElement > -1) {
                _CssElements[foundElement] = newElement;
                return;
            }
            base.ReplaceChild(oldElement, newElement);
        }

        public void AddCssElement(LiteCssElement element) {
            if (element == null)
                return;

            element.SetParent(this);
            // The parent is set before the lazy list creation; a null element returns early and
            // never creates the list.
            if (_CssElements == null)
                _CssElements = new LiteCssElementCollection();
            _CssElements.Add(element);
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options) {
            LiteCssStyleSheet result = new LiteCssStyleSheet();
            result.CloneDataFrom(this, options);
            return result;
        }

        public override void ReadData(BinaryReader reader) {
            base.ReadData(reader);
            this.ReadElements<LiteCssElementCollection>(ref _CssElements, reader, FirstSourceFile);
        }

        public override void WriteData(BinaryWriter writer) {
            base.WriteData(writer);
            LiteElement.Write(writer, _CssElements);
        }

        public override LanguageElementType ElementType { get { return LanguageElementType.CssStyleSheet; } }

        ICssElementCollection ICssStyleSheet.CssElements {
            get {
                // Returns the field itself, so callers get null for a sheet that never received an
                // element.
                return _CssElements;
            }
        }
    }
}
