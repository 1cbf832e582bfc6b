/*
 * Represents a finally block node whose only content is a body of child elements. The body
 * collection is created the first time AddChild runs. Until then, visiting, enumeration, cloning
 * and serialization treat the block as empty, and CodeChildren returns a shared empty collection.
 * Child replacement, cloning and serialization all work on that one body collection.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser {
    [Serializable]
    internal class LiteFinallyStatement : LiteStatement, IFinallyStatement {
        IElementCollection _ChildrenList;
        public LiteFinallyStatement() {
        }
        /// <summary>
        /// With no body yet, the visitor is given no children.
        /// </summary>
        protected override void Accept(IElementVisitor visitor) {
            if (_ChildrenList != null)
                LiteModelUtils.VisitNodeList(_ChildrenList, visitor);
        }
        protected override IEnumerable<IElement> GetAllChildren() {
            if (_ChildrenList != null) {
                foreach (IElement child in _ChildrenList) {
                    yield return child;
                }
            }

        }
        /// <summary>
        /// A source of another type contributes only base data. Otherwise the body is deep cloned
        /// so that edits to the copy do not reach the source's elements.
        /// </summary>
        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
            if (source == null)
                return;
            base.CloneDataFrom(source, options);
            LiteFinallyStatement r = source as LiteFinallyStatement;
            if (r == null)
                return;
            if (r._ChildrenList != null) {
                _ChildrenList = r._ChildrenList.DeepClone(options);
                SetParent(_ChildrenList);
            }
        }
        /// <summary>
        /// Null elements are dropped; the ChildrenList getter creates the body before the first
        /// element is added.
        /// </summary>
        public override void AddChild(LiteElement element) {
            if (element == null)
                return;
            LiteElementHelper.AddElement(this, ChildrenList, element);
        }
        /// <summary>
        /// An oldElement that is not in the body is ignored, and the node stays unchanged.
        /// </summary>
        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
            if (LiteElementHelper.Contains(_ChildrenList, oldElement))
                LiteElementHelper.Replace(_ChildrenList, oldElement, newElement);
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options) {
            LiteFinallyStatement result = new LiteFinallyStatement();
            result.CloneDataFrom(this, options);
            return result;
        }
        /// <summary>
        /// Reads the base data and then the body, mirroring WriteData; ReadElements receives the
        /// field by reference so it can assign the collection.
        /// </summary>
        public override void ReadData(BinaryReader reader) {
            base.ReadData(reader);
            ReadElements(ref _ChildrenList, reader, FirstSourceFile);
        }
        public override void WriteData(BinaryWriter writer) {
            base.WriteData(writer);
            Write(writer, _ChildrenList);
        }
        IElementCollection ChildrenList {
            get {
                if (_ChildrenList == null)
                    _ChildrenList = new IElementCollection();
                return _ChildrenList;
            }
        }
        /// <summary>
        /// Returns the shared empty collection instead of allocating, so reading an empty block
        /// does not create _ChildrenList.
        /// </summary>
        public override IElementCollection CodeChildren {
            get {
                if (_ChildrenList == null)
                    return EmptyLiteElements.EmptyIElementCollection;
                return _ChildrenList;
            }
        }
        public override LanguageElementType ElementType {
            get { return LiteLanguageElementType.Finally; }
        }
        public override int ImageIndex {
            get {
                return 21;
            }
        }
    }
}
