/*
 * Wraps one operand expression. The operand is stored only through SetExpression, which sets its
 * parent to this node. It is the single child seen by visitors, child enumeration, cloning,
 * serialization and replacement. Resolve has no resolver overload of its own here; it forwards to
 * the operand, so the result is whatever the operand resolves to.
 */
using System;
using System.IO;
using System.Collections.Generic;
using System.ComponentModel;

namespace DevExpress.SolriNex.StructuralParser {
    [Serializable]
    class LiteDeleteExpression : LiteExpression, IDeleteExpression {
        LiteExpression _Expression;

        public LiteDeleteExpression() { }

        public LiteDeleteExpression(LiteExpression expression) {
            SetExpression(expression);
        }
        protected override void Accept(IElementVisitor visitor) {
            if(_Expression != null)
                visitor.Visit(_Expression);
        }
        protected override IEnumerable<IElement> GetAllChildren() {
            if(_Expression != null)
                yield return _Expression;
        }
        /// <summary>
        /// Null clears the operand; any other value is reparented to this node.
        /// </summary>
        protected void SetExpression(LiteExpression expression) {
            _Expression = expression;
            if(_Expression == null)
                return;
            _Expression.SetParent(this);
        }
        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
            if(source == null)
                return;
            base.CloneDataFrom(source, options);
            if(!(source is LiteDeleteExpression))
                return;
            LiteDeleteExpression delete = (LiteDeleteExpression)source;
            // The operand is cloned through its own Clone and then reparented by SetExpression.
            if(delete._Expression != null)
                SetExpression(delete._Expression.Clone(options) as LiteExpression);
        }
        public override void WriteData(BinaryWriter writer) {
            base.WriteData(writer);
            Write(writer, _Expression);
        }
        public override void ReadData(BinaryReader reader) {
            base.ReadData(reader);
            // Reads in the same order WriteData writes: base data, then the operand.
            SetExpression((LiteExpression)Read(reader, FirstSourceFile));
        }
        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
            // Replaces only on an identity match. A new element that is not a LiteExpression turns
            // into null and clears the operand.
            if(_Expression == oldElement)
                SetExpression(newElement as LiteExpression);
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options) {
            LiteDeleteExpression ret = new LiteDeleteExpression();
            ret.CloneDataFrom(this, options);
            return ret;
        }
        public override IElement Resolve(ISourceTreeResolver resolver) {
            if(resolver == null)
                return null;
            // Goes through the Expression property, so a missing operand gives null, just as a
            // missing resolver does.
            if(Expression == null)
                return null;
            return Expression.Resolve(resolver);
        }
        public override LanguageElementType ElementType { get { return LanguageElementType.DeleteExpression; } }
        public override int ImageIndex { get { return (int)LanguageElementImage.Expression; } }
        public IExpression Expression { get { return _Expression; } }
    }
}
