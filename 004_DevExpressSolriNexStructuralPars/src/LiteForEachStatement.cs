/*
 * Models a for-each loop made of a loop variable declaration, the iterated expression, an optional
 * next expression and a body of child statements. Each single part has its own field and a setter
 * that makes the loop its parent, and the body collection is allocated only when the first child
 * is added. Visiting and child enumeration walk the parts as loop variable, expression, body, next
 * expression. Binary persistence instead writes loop variable, expression, next expression and
 * then the body, so ReadData and WriteData must keep that second order between them.
 */
using System;
using System.IO;
using System.Collections.Generic;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.PlugInCore;
using DevExpress.Diagnostics.Core;
using System.Windows.Forms;
using System.ComponentModel;

namespace DevExpress.SolriNex.StructuralParser {
    [Serializable]
    class LiteForEachStatement : LiteConditionalStatement, IForEachStatement {
        LiteVariableDeclarationStatement _LoopVariable;
        LiteExpression _Expression;
        LiteExpression _NextExpression;
        IElementCollection _ChildrenList;

        public LiteForEachStatement() {
        }
        /// <summary>
        /// The two-argument form passes a null next expression, leaving that part absent.
        /// </summary>
        public LiteForEachStatement(LiteVariableDeclarationStatement loop, LiteExpression expression)
            : this(loop, expression, null) {
        }
        public LiteForEachStatement(LiteVariableDeclarationStatement loop, LiteExpression expression, LiteExpression nextExpression) {
            SetLoopVariable(loop);
            SetExpression(expression);
            SetNextExpression(nextExpression);
        }
        /// <summary>
        /// Visits the parts in loop variable, expression, body, next expression order and skips any
        /// that are null.
        /// </summary>
        protected override void Accept(IElementVisitor visitor) {
            if (_LoopVariable != null)
                visitor.Visit(_LoopVariable);

            if (_Expression != null)
                visitor.Visit(_Expression);

            if (_ChildrenList != null)
                LiteModelUtils.VisitNodeList(_ChildrenList, visitor);

            if (_NextExpression != null)
                visitor.Visit(_NextExpression);
        }
        /// <summary>
        /// Yields the same parts in the same order as Accept, so visitors and enumerators see one
        /// consistent sequence.
        /// </summary>
        protected override IEnumerable<IElement> GetAllChildren() {
            if (_LoopVariable != null)
                yield return _LoopVariable;
            if (_Expression != null)
                yield return _Expression;
            if (_ChildrenList != null)
                foreach (IElement childElement in _ChildrenList)
                    yield return childElement;
            if (_NextExpression != null)
                yield return _NextExpression;
        }

        /// <summary>
        /// Base data is copied for any source, but the four parts are copied only when the source
        /// is also a for-each; each present single part is cloned and reparented through its
        /// setter, and the body is deep-cloned and reattached with SetParent.
        /// </summary>
        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
            if (source == null)
                return;

            base.CloneDataFrom(source, options);

            if (!(source is LiteForEachStatement))
                return;

            LiteForEachStatement aSource = (LiteForEachStatement)source;
            if (aSource._LoopVariable != null)
                SetLoopVariable(aSource._LoopVariable.Clone(options) as LiteVariableDeclarationStatement);

            if (aSource._Expression != null)
                SetExpression(aSource._Expression.Clone(options) as LiteExpression);

            if (aSource._ChildrenList != null) {
                _ChildrenList = aSource._ChildrenList.DeepClone(options);
                SetParent(_ChildrenList);
            }

            if (aSource._NextExpression != null)
                SetNextExpression(aSource._NextExpression.Clone(options) as LiteExpression);
        }

        public override void AddChild(LiteElement element) {
            if (element == null)
                return;
            LiteElementHelper.AddElement(this, ChildrenList, element);
        }
        /// <summary>
        /// Checks the parts in a fixed order and stops at the first reference match; for a
        /// single-node part, a replacement of the wrong type sets that part to null through the
        /// as-cast.
        /// </summary>
        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
            if (_LoopVariable == oldElement) {
                SetLoopVariable(newElement as LiteVariableDeclarationStatement);
                return;
            }
            if (_Expression == oldElement) {
                SetExpression(newElement as LiteExpression);
                return;
            }
            if (LiteElementHelper.Contains(_ChildrenList, oldElement)) {
                LiteElementHelper.Replace(_ChildrenList, oldElement, newElement);
                return;
            }
            if (_NextExpression == oldElement) {
                SetNextExpression(newElement as LiteExpression);
                return;
            }
        }
        public void SetExpression(LiteExpression expression) {
            _Expression = expression;
            if (_Expression != null)
                _Expression.SetParent(this);
        }
        public void SetNextExpression(LiteExpression expression) {
            _NextExpression = expression;
            if (_NextExpression != null)
                _NextExpression.SetParent(this);
        }
        public void SetLoopVariable(LiteVariableDeclarationStatement loop) {
            _LoopVariable = loop;
            if (_LoopVariable != null)
                _LoopVariable.SetParent(this);
        }


        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options) {
            LiteForEachStatement clonedElement = new LiteForEachStatement();
            clonedElement.CloneDataFrom(this, options);
            return clonedElement;
        }
        /// <summary>
        /// The reading order must mirror WriteData: the three single elements first, then the body
        /// collection.
        /// </summary>
        public override void ReadData(BinaryReader reader) {
            base.ReadData(reader);
            SetLoopVariable(LiteElement.Read(reader, FirstSourceFile) as LiteVariableDeclarationStatement);
            SetExpression(LiteElement.Read(reader, FirstSourceFile) as LiteExpression);
            SetNextExpression(LiteElement.Read(reader, FirstSourceFile) as LiteExpression);
            ReadElements(ref _ChildrenList, reader, FirstSourceFile);
        }
        public override void WriteData(BinaryWriter writer) {
            base.WriteData(writer);
            LiteElement.Write(writer, _LoopVariable);
            LiteElement.Write(writer, _Expression);
            LiteElement.Write(writer, _NextExpression);
            LiteElement.Write(writer, _ChildrenList as ISerializableCollection);
        }

        /// <summary>
        /// Creates the body collection on first use from AddChild; CodeChildren returns a shared
        /// empty collection instead of allocating.
        /// </summary>
        IElementCollection ChildrenList {
            get {
                if (_ChildrenList == null)
                    _ChildrenList = new IElementCollection();
                return _ChildrenList;
            }
        }
        public IVariableDeclarationStatement LoopVariable {
            get { return _LoopVariable; }
        }
        public IExpression Expression {
            get { return _Expression; }
        }
        public IExpression NextExpression {
            get { return _NextExpression; }
        }
        public override IElementCollection CodeChildren {
            get {
                if (_ChildrenList == null)
                    return EmptyLiteElements.EmptyIElementCollection;
                return _ChildrenList;
            }
        }
        public override LanguageElementType ElementType {
            get { return LanguageElementType.ForEach; }
        }
        public override int ImageIndex {
            get { return 23; }
        }
    }
}
