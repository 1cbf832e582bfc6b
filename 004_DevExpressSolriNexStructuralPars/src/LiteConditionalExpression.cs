/*
 * Models a three-part conditional expression node: a condition, a true branch and a false branch,
 * any of which may be missing. Every path that stores a child goes through the three Set methods,
 * which also make this node the child's parent, so parent links stay consistent. Those paths are
 * the constructor, ReplaceChild, CloneDataFrom and ReadData. Accept and GetAllChildren both walk
 * the non-null children in the fixed order condition, true, false, and WriteData and ReadData use
 * that same order on the binary stream. Clone builds an empty instance and has CloneDataFrom fill
 * it with deep copies.
 */
using System;
using System.ComponentModel;
using DevExpress.SolriNex.StructuralParser.CodeAnalysis;
using DevExpress.SolriNex.Core;
using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
    [Serializable]
    class LiteConditionalExpression : LiteExpression,
        IConditionalExpression
    {
        /// <summary>
        /// Any of the three may be null, and every reader below checks for that; only the Set
        /// methods assign them.
        /// </summary>
        LiteExpression _Condition,
              _TrueExpression,
              _FalseExpression;
        public LiteConditionalExpression() { }
        public LiteConditionalExpression(LiteExpression condition, LiteExpression trueExpression, LiteExpression falseExpression) {
            SetCondition(condition);
            SetTrueExpression(trueExpression);
            SetFalseExpression(falseExpression);
        }
        /// <summary>
        /// Compares by reference against each slot in turn and replaces only the first match. A
        /// newElement that isn't a LiteExpression becomes null through the as cast and so clears
        /// that slot. An oldElement matching none of the three is ignored.
        /// </summary>
        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
            if (_Condition == oldElement) {
                SetCondition(newElement as LiteExpression);
            } else if (_TrueExpression == oldElement) {
                SetTrueExpression(newElement as LiteExpression);
            } else if (_FalseExpression == oldElement) {
                SetFalseExpression(newElement as LiteExpression);
            }
        }
        /// <summary>
        /// Visits in the same order GetAllChildren yields, skipping empty slots.
        /// </summary>
        protected override void Accept(IElementVisitor visitor) {
            if (_Condition != null) visitor.Visit(_Condition);
            if (_TrueExpression != null) visitor.Visit(_TrueExpression);
            if (_FalseExpression != null) visitor.Visit(_FalseExpression);
        }
        protected override IEnumerable<IElement> GetAllChildren() {
            if (_Condition != null)
                yield return _Condition;
            if (_TrueExpression != null)
                yield return _TrueExpression;
            if (_FalseExpression != null)
                yield return _FalseExpression;
        }
        /// <summary>
        /// A null value is stored without any parent call; a non-null one is reparented to this
        /// node. The two setters below follow the same rule.
        /// </summary>
        protected void SetCondition(LiteExpression condition) {
            this._Condition = condition;
            if (_Condition == null) return;
            _Condition.SetParent(this);
        }
        protected void SetTrueExpression(LiteExpression trueExpression) {
            this._TrueExpression = trueExpression;
            if (_TrueExpression == null) return;
            _TrueExpression.SetParent(this);
        }
        protected void SetFalseExpression(LiteExpression falseExpression) {
            this._FalseExpression = falseExpression;
            if (_FalseExpression == null) return;
            _FalseExpression.SetParent(this);
        }
        /// <summary>
        /// Copies base data first, then deep-clones each non-null child of a
        /// LiteConditionalExpression source through the setters, so each copy's parent is this
        /// node. A source of another type contributes only base data, and a null child on the
        /// source leaves this node's slot as it was (null on a fresh instance).
        /// </summary>
        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
            if (source == null) return;
            base.CloneDataFrom(source, options);
            if (!(source is LiteConditionalExpression)) return;
            LiteConditionalExpression sourceConditionalExpression = (LiteConditionalExpression)source;
            if (sourceConditionalExpression._Condition != null)
                SetCondition(sourceConditionalExpression._Condition.Clone(options) as LiteExpression);
            if (sourceConditionalExpression._TrueExpression != null)
                SetTrueExpression(sourceConditionalExpression._TrueExpression.Clone(options) as LiteExpression);
            if (sourceConditionalExpression._FalseExpression != null)
                SetFalseExpression(sourceConditionalExpression._FalseExpression.Clone(options) as LiteExpression);
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options) {
            LiteConditionalExpression result = new LiteConditionalExpression();
            result.CloneDataFrom(this, options);
            return result;
        }
        /// <summary>
        /// A null resolver gives null instead of a call.
        /// </summary>
        public override IElement Resolve(ISourceTreeResolver resolver) {
            if (resolver == null)
                return null;
            return resolver.Resolve(this);
        }
        /// <summary>
        /// The children are written after the base data in the order ReadData reads them; changing
        /// either order breaks reading of stored data.
        /// </summary>
        public override void WriteData(System.IO.BinaryWriter writer) {
            base.WriteData(writer);
            LiteElement.Write(writer, _Condition);
            LiteElement.Write(writer, _TrueExpression);
            LiteElement.Write(writer, _FalseExpression);
        }
        public override void ReadData(System.IO.BinaryReader reader) {
            base.ReadData(reader);
            // Each element read is cast to LiteExpression, so a stored element of another kind
            // throws an InvalidCastException here; a null passes the cast.
            SetCondition((LiteExpression)LiteElement.Read(reader, FirstSourceFile));
            SetTrueExpression((LiteExpression)LiteElement.Read(reader, FirstSourceFile));
            SetFalseExpression((LiteExpression)LiteElement.Read(reader, FirstSourceFile));
        }
        #region IConditionalExpression Members
        public override LanguageElementType ElementType { get { return LanguageElementType.ConditionalExpression; } }
        public override int ImageIndex { get { return 107; } }
        /// <summary>
        /// The three views return the fields as IExpression and may return null.
        /// </summary>
        public IExpression Condition { get { return _Condition; } }
        public IExpression TrueExpression { get { return _TrueExpression; } }
        public IExpression FalseExpression { get { return _FalseExpression; } }
        #endregion
    }
}
