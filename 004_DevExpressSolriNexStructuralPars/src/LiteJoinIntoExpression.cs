/*
 * Represents a join that also carries a list of into elements. It inherits the in expression and
 * both expression lists from LiteJoinExpression. Each override runs the inherited behaviour first
 * and then handles the into list, except ReplaceChild, which searches the into list before
 * delegating. The serialized form is therefore the join data followed by the into list.
 */
using System;
using System.IO;
using System.Collections;
using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
    [Serializable]
    internal class LiteJoinIntoExpression : LiteJoinExpression, IJoinIntoExpression {
        private LiteElementCollection _IntoElements;
        public LiteJoinIntoExpression() : base() { }

        /// <summary>
        /// After the base copies the join parts, the into list is copied with
        /// LiteModelUtils.CloneLiteElementCollection and reparented to this clone.
        /// </summary>
        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
            if (source == null) return;
            base.CloneDataFrom(source, options);
            LiteJoinIntoExpression view = source as LiteJoinIntoExpression;
            if (view == null) return;
            if (view._IntoElements != null) {
                _IntoElements = LiteModelUtils.CloneLiteElementCollection(view._IntoElements);
                SetParent(_IntoElements);
            }
        }

        protected override void Accept(IElementVisitor visitor) {
            base.Accept(visitor);
            if (_IntoElements != null)
                LiteModelUtils.VisitNodeList(_IntoElements, visitor);
        }

        /// <summary>
        /// Plain method returning the inherited enumeration; the iterator below calls it so that
        /// base children come first.
        /// </summary>
        IEnumerable<IElement> GetBaseAllChildren() {
            return base.GetAllChildren();
        }

        /// <summary>
        /// Yields the base children (in expression, equals list, join list) and then the into
        /// elements.
        /// </summary>
        protected override IEnumerable<IElement> GetAllChildren() {
            foreach (IElement child in GetBaseAllChildren())
                yield return child;
            if (_IntoElements != null)
                foreach (IElement child in _IntoElements)
                    yield return child;
        }

        /// <summary>
        /// Null is ignored. The first added element creates the list through IntoElementsList, and
        /// each added element is reparented to this node.
        /// </summary>
        public void AddIntoElement(LiteElement element) {
            if (element == null) return;
            IntoElementsList.Add(element);
            element.SetParent(this);
        }

        public override LiteElement Clone(ElementCloneOptions options) {
            LiteJoinIntoExpression clone = new LiteJoinIntoExpression();
            clone.CloneDataFrom(this, options);
            return clone;
        }
        public override IElement Resolve(ISourceTreeResolver resolver) { return null; }

        /// <summary>
        /// Searches the into list first; if it does not hold oldElement, the base join replacement
        /// runs.
        /// </summary>
        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
            if (LiteElementHelper.Contains(_IntoElements, oldElement)) {
                LiteElementHelper.Replace(_IntoElements, oldElement, newElement);
                return;
            }
            base.ReplaceChild(oldElement, newElement);
        }

        /// <summary>
        /// Base data is read first, so the into list must be the last item in the stream, matching
        /// WriteData.
        /// </summary>
        public override void ReadData(BinaryReader reader) {
            base.ReadData(reader);
            ReadElements<LiteElementCollection>(ref _IntoElements, reader, FirstSourceFile);
        }

        public override void WriteData(BinaryWriter writer) {
            base.WriteData(writer);
            LiteElement.Write(writer, _IntoElements);
        }

        LiteElementCollection IntoElementsList { get { if (_IntoElements == null) _IntoElements = new LiteElementCollection(); return _IntoElements; } }
        
        public override LanguageElementType ElementType { get { return LanguageElementType.JoinIntoExpression; } }
        /// <summary>
        /// Returns the shared empty collection until an into element is added, so reading this
        /// property does not allocate.
        /// </summary>
        public IElementCollection IntoElements { get { if (_IntoElements == null) return EmptyLiteElements.EmptyIElementCollection; return _IntoElements; } }
        public override int ImageIndex { get { return 18; } }
    }
}
