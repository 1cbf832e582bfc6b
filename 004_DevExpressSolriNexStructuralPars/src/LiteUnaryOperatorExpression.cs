/*
 * Holds one operand, an operator kind and a prefix/postfix flag for unary operator nodes, and is
 * the base of LiteLogicalInversionExpression. The operand is stored only through
 * SetUnaryExpression, which keeps its parent link pointed at this node. The operator lives in
 * _Operator, and the post-operator flag is bit 7 of the inherited _Flags word. Cloning copies all
 * three. WriteData appends the operand and the operator after the base data, and Resolve uses the
 * resolver's IUnaryOperatorExpression overload.
 */
using System;
using System.IO;
using System.Collections.Generic;
using System.ComponentModel;

namespace DevExpress.SolriNex.StructuralParser {
    [Serializable]
    class LiteUnaryOperatorExpression : LiteOperatorExpression, IUnaryOperatorExpression {
        UnaryOperatorType _Operator;
        LiteExpression _Expression;

        public LiteUnaryOperatorExpression() { }

        public LiteUnaryOperatorExpression(LiteExpression unaryExpression, bool isPostOperator, UnaryOperatorType typeOperator) {
            IsPostOperator = isPostOperator;
            _Operator = typeOperator;
            SetUnaryExpression(unaryExpression);
        }
        protected override void Accept(IElementVisitor visitor) {
            if(_Expression != null)
                visitor.Visit(_Expression);
        }
        protected override IEnumerable<IElement> GetAllChildren() {
            if(_Expression != null)
                yield return _Expression;
        }
        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
            if(source == null)
                return;
            base.CloneDataFrom(source, options);
            if(!(source is LiteUnaryOperatorExpression))
                return;
            LiteUnaryOperatorExpression unaryExp = (LiteUnaryOperatorExpression)source;
            // The flag and the operator are plain values and are copied as they are. Only the
            // operand is cloned and reparented.
            IsPostOperator = unaryExp.IsPostOperator;
            _Operator = unaryExp._Operator;
            if(unaryExp._Expression != null)
                SetUnaryExpression(unaryExp._Expression.Clone(options) as LiteExpression);
        }
        protected void SetUnaryExpression(LiteExpression unaryExpression) {
            _Expression = unaryExpression;
            if(_Expression == null)
                return;
            _Expression.SetParent(this);
        }
        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
            // Replaces only on an identity match. A replacement that is not a LiteExpression
            // clears the operand.
            if(_Expression == oldElement)
                SetUnaryExpression(newElement as LiteExpression);
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options) {
            LiteUnaryOperatorExpression ret = new LiteUnaryOperatorExpression();
            ret.CloneDataFrom(this, options);
            return ret;
        }
        public override IElement Resolve(ISourceTreeResolver resolver) {
            if(resolver == null)
                return null;
            return resolver.Resolve((IUnaryOperatorExpression)this);
        }
        public override void WriteData(BinaryWriter writer) {
            base.WriteData(writer);
            Write(writer, _Expression);
            // The operator is written as a single byte, so UnaryOperatorType values must fit in
            // 0–255 to come back unchanged.
            writer.Write((byte)_Operator);
        }
        public override void ReadData(BinaryReader reader) {
            base.ReadData(reader);
            SetUnaryExpression((LiteExpression)Read(reader, FirstSourceFile));
            // Reads in the order WriteData writes: base data, operand, then the operator byte.
            _Operator = (UnaryOperatorType)reader.ReadByte();
        }
        public override LanguageElementType ElementType { get { return LanguageElementType.UnaryOperatorExpression; } }
        public override int ImageIndex { get { return (int)LanguageElementImage.Operator; } }
        public IExpression Expression { get { return _Expression; } }
        /// <summary>
        /// Kept only as an alias that returns Expression.
        /// </summary>
        [Obsolete("Use Expression instead")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public IExpression UnaryExpression { get { return this.Expression; } }
        public bool IsPostOperator {
            // Stored as bit 7 of the shared _Flags word, so no other flag on this element may use
            // that bit.
            get { return LiteElementHelper.BitIsSet(_Flags, 7); }
            set { LiteElementHelper.ChangeBit(ref _Flags, 7, value); }
        }
        public UnaryOperatorType UnaryOperator {
            get { return _Operator; }
            set { _Operator = value; }
        }
    }
}
