/*
 * Represents a catch block node with an optional exception variable, an optional condition and a
 * body of child elements. The variable and condition are held as general elements rather than
 * expressions. Their setters attach them to this node as parent, and body elements go into a
 * collection created on the first add. Every traversal, clone and serialization step handles the
 * parts in the order variable, condition, body, and skips any part that is null.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser {
    [Serializable]
    internal class LiteCatchStatement : LiteConditionalStatement, ICatchStatement {
        LiteElement _ExceptionVariable;
        /// <summary>
        /// Typed as LiteElement, so any element kind can be stored here; SetCondition and
        /// ReplaceChild make no type check.
        /// </summary>
        LiteElement _Condition;
        /// <summary>
        /// Null until AddChild, CloneDataFrom or ReadData creates it; until then CodeChildren
        /// returns a shared empty collection.
        /// </summary>
        IElementCollection _ChildrenList;
        public LiteCatchStatement() { }
        public LiteCatchStatement(LiteElement exceptionVariable) {
            SetExceptionVariable(exceptionVariable);
        }
        protected override void Accept(IElementVisitor visitor) {
            if (_ExceptionVariable != null)
                visitor.Visit(_ExceptionVariable);
            if (_Condition != null)
                visitor.Visit(_Condition);
            if (_ChildrenList != null)
                LiteModelUtils.VisitNodeList(_ChildrenList, visitor);
        }
        protected override IEnumerable<IElement> GetAllChildren() {
            if (_ExceptionVariable != null)
                yield return _ExceptionVariable;
            if (_Condition != null)
                yield return _Condition;
            if (_ChildrenList != null) {
                foreach (IElement child in _ChildrenList) {
                    yield return child;
                }
            }
        }
        /// <summary>
        /// Clones come from Clone(options) without a cast, because both slots accept any
        /// LiteElement. The body is deep cloned so the copy shares no elements with the source; a
        /// source of another type contributes only base data.
        /// </summary>
        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
            if (source == null)
                return;
            base.CloneDataFrom(source, options);
            LiteCatchStatement r = source as LiteCatchStatement;
            if (r == null)
                return;
            if (r._ExceptionVariable != null)
                SetExceptionVariable(r._ExceptionVariable.Clone(options));
            if (r._Condition != null)
                SetCondition(r._Condition.Clone(options));
            if (r._ChildrenList != null) {
                _ChildrenList = r._ChildrenList.DeepClone(options);
                SetParent(_ChildrenList);
            }
        }
        public override void AddChild(LiteElement element) {
            if (element == null)
                return;
            LiteElementHelper.AddElement(this, ChildrenList, element);
        }
        /// <summary>
        /// The variable match does not return, so an element held as both variable and condition is
        /// replaced in both slots. A match inside the body is replaced in place through
        /// LiteElementHelper.
        /// </summary>
        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
            if (_ExceptionVariable == oldElement)
                SetExceptionVariable(newElement);
            if (_Condition == oldElement) {
                SetCondition(newElement);
                return;
            }
            if (LiteElementHelper.Contains(_ChildrenList, oldElement))
                LiteElementHelper.Replace(_ChildrenList, oldElement, newElement);
        }
        /// <summary>
        /// Accepts null to clear the slot; only a non-null element gets this node as parent.
        /// </summary>
        public void SetExceptionVariable(LiteElement variable) {
            _ExceptionVariable = variable;
            if (_ExceptionVariable != null)
                _ExceptionVariable.SetParent(this);
        }
        public void SetCondition(LiteElement condition) {
            _Condition = condition;
            if (_Condition != null)
                _Condition.SetParent(this);
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options) {
            LiteCatchStatement result = new LiteCatchStatement();
            result.CloneDataFrom(this, options);
            return result;
        }
        /// <summary>
        /// Reads variable, condition and body in the same order WriteData writes them; ReadElements
        /// receives the body field by reference so it can assign the collection.
        /// </summary>
        public override void ReadData(BinaryReader reader) {
            base.ReadData(reader);
            SetExceptionVariable(Read(reader, FirstSourceFile));
            SetCondition(Read(reader, FirstSourceFile));
            ReadElements(ref _ChildrenList, reader, FirstSourceFile);
        }
        public override void WriteData(BinaryWriter writer) {
            base.WriteData(writer);
            Write(writer, _ExceptionVariable);
            Write(writer, _Condition);
            Write(writer, _ChildrenList);
        }
        /// <summary>
        /// Creates the body on first use so AddChild always has a collection to add to. Code that
        /// only reads should use CodeChildren, which does not allocate.
        /// </summary>
        IElementCollection ChildrenList {
            get {
                if (_ChildrenList == null)
                    _ChildrenList = new IElementCollection();
                return _ChildrenList;
            }
        }
        public IElement ExceptionVariable {
            get {
                return _ExceptionVariable;
            }
        }
        public IElement Condition {
            get {
                return _Condition;
            }
        }
        
        public override IElementCollection CodeChildren {
            get {
                if (_ChildrenList == null)
                    return EmptyLiteElements.EmptyIElementCollection;
                return _ChildrenList;
            }
        }
        public override LanguageElementType ElementType {
            get { return LiteLanguageElementType.Catch; }
        }
        public override int ImageIndex {
            get {
                return 23;
            }
        }
    }
}
