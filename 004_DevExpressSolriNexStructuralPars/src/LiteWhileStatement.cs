/*
 * Models a while statement as a node holding one condition expression and a list of body children,
 * either of which may be absent. SetCondition and AddChild attach parts to this node, and both
 * Accept and GetAllChildren walk the condition first, then the body. ReplaceChild swaps one part
 * in place. Clone fills a fresh instance through CloneDataFrom, and WriteData and ReadData
 * serialize the condition and then the body after the base data, an order both must keep.
 */
using System;
using System.IO;
using System.ComponentModel;
using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
    [Serializable]
    class LiteWhileStatement : LiteStatement, IWhileStatement {
        LiteExpression _Condition;
        IElementCollection _ChildrenList;
        public LiteWhileStatement()
            : base() {
        }
        public LiteWhileStatement(LiteExpression condition)
            : base() {
            SetCondition(condition);
        }
        protected override void Accept(IElementVisitor visitor) {
            if (_Condition != null)
                visitor.Visit(_Condition);
            if (_ChildrenList != null)
                LiteModelUtils.VisitNodeList(_ChildrenList, visitor);
        }
        protected override IEnumerable<IElement> GetAllChildren() {
            if (_Condition != null)
                yield return _Condition;
            if (_ChildrenList != null)
                foreach (IElement element in _ChildrenList)
                    yield return element;
        }
        /// <summary>
        /// Does nothing for a null source and copies only base data when the source is not a while
        /// statement. Otherwise the condition is cloned and attached through SetCondition, and the
        /// body is deep-cloned and passed to SetParent.
        /// </summary>
        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
            if (source == null)
                return;
            base.CloneDataFrom(source, options);
            LiteWhileStatement src = source as LiteWhileStatement;
            if (src == null)
                return;
            if (src._Condition != null)
                SetCondition(src._Condition.Clone(options) as LiteExpression);
            if (src._ChildrenList != null) {
                _ChildrenList = src._ChildrenList.DeepClone(options);
                SetParent(_ChildrenList);
            }
        }
        /// <summary>
        /// Body statements go into the lazily created ChildrenList; null returns early and creates
        /// nothing.
        /// </summary>
        public override void AddChild(LiteElement element) {
            if (element == null)
                return;
            LiteElementHelper.AddElement(this, ChildrenList, element);
        }
        /// <summary>
        /// Checks the condition before the body. Because of the as cast, a newElement that is not a
        /// LiteExpression clears the condition, and an oldElement found in neither part changes
        /// nothing.
        /// </summary>
        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
            if (_Condition == oldElement) {
                SetCondition(newElement as LiteExpression);
                return;
            }
            if (LiteElementHelper.Contains(_ChildrenList, oldElement))
                LiteElementHelper.Replace(_ChildrenList, oldElement, newElement);
        }
        public void SetCondition(LiteExpression expression) {
            _Condition = expression;
            if (_Condition != null)
                _Condition.SetParent(this);
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options) {
            LiteWhileStatement result = new LiteWhileStatement();
            result.CloneDataFrom(this, options);
            return result;
        }
        /// <summary>
        /// Must read the two parts in the order WriteData writes them; the condition goes through
        /// SetCondition so it is attached to this node.
        /// </summary>
        public override void ReadData(BinaryReader reader) {
            base.ReadData(reader);
            SetCondition(LiteElement.Read(reader, FirstSourceFile) as LiteExpression);
            this.ReadElements<IElementCollection>(ref _ChildrenList, reader, FirstSourceFile);
        }
        public override void WriteData(BinaryWriter writer) {
            base.WriteData(writer);
            LiteElement.Write(writer, _Condition);
            LiteElement.Write(writer, _ChildrenList);
        }
        /// <summary>
        /// Created on first use by AddChild; CodeChildren reads the field instead, so reading never
        /// creates it.
        /// </summary>
        IElementCollection ChildrenList {
            get {
                if (_ChildrenList == null)
                    _ChildrenList = new IElementCollection();
                return (IElementCollection)_ChildrenList;
            }
        }
        public override IElementCollection CodeChildren {
            get { return _ChildrenList != null ? (IElementCollection)_ChildrenList : EmptyLiteElements.EmptyIElementCollection; }
        }
        /// <summary>
        /// Read-only here, unlike the for statement, so the condition can change only through the
        /// constructor or SetCondition.
        /// </summary>
        public IExpression Condition { get { return _Condition; } }
        public override LanguageElementType ElementType { get { return LanguageElementType.WhileStatement; } }
        public override int ImageIndex { get { return 55; } }
    }
}
