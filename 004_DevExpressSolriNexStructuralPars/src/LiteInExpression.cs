/*
 * Represents a query in clause, pairing an identifier with the expression beside it. Both children
 * are installed only through SetIdent and SetExpression, which store the value and reparent it to
 * this node. The constructor, cloning, replacement and deserialization all use these setters, so
 * parent links stay consistent. Visiting, enumeration and serialization handle the identifier
 * before the expression.
 */
using System;
using System.IO;
using System.Collections;
using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
    [Serializable]
    internal class LiteInExpression : LiteQueryExpressionBase, IInExpression {
        private LiteQueryIdent _Ident;
        private LiteExpression _Expression;

        public LiteInExpression() : base() { }
        public LiteInExpression(LiteQueryIdent ident, LiteExpression exp) : base() {
            SetIdent(ident);
            SetExpression(exp);
        }

        /// <summary>
        /// Stores a null argument as given, which clears the slot; only a non-null identifier is
        /// reparented.
        /// </summary>
        protected void SetIdent(LiteQueryIdent ident) {
            _Ident = ident;
            if (_Ident == null) return;
            _Ident.SetParent(this);
        }

        protected void SetExpression(LiteExpression expression) {
            _Expression = expression;
            if (_Expression == null) return;
            _Expression.SetParent(this);
        }

        /// <summary>
        /// Clones each present child and installs it through the setters, so each clone points back
        /// at this node.
        /// </summary>
        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
            if (source == null) return;
            base.CloneDataFrom(source, options);
            LiteInExpression view = source as LiteInExpression;
            if (view == null) return;
            if (view._Ident != null)
                SetIdent(view._Ident.Clone(options) as LiteQueryIdent);
            if (view._Expression != null)
                SetExpression(view._Expression.Clone(options) as LiteExpression);
        }

        protected override void Accept(IElementVisitor visitor) {
            if (_Ident != null)
                visitor.Visit(_Ident);
            if (_Expression != null)
                visitor.Visit(_Expression);
        }
        protected override IEnumerable<IElement> GetAllChildren() {
            if (_Ident != null) yield return _Ident;
            if (_Expression != null) yield return _Expression;
        }

        public override LiteElement Clone(ElementCloneOptions options) {
            LiteInExpression clone = new LiteInExpression();
            clone.CloneDataFrom(this, options);
            return clone;
        }
        public override IElement Resolve(ISourceTreeResolver resolver) { return null; }

        /// <summary>
        /// Compares by reference, checking the identifier first. The replacement is converted with
        /// as, so an element of the wrong type leaves the matched slot null.
        /// </summary>
        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
            if (_Ident == oldElement) {
                SetIdent(newElement as LiteQueryIdent);
                return;
            }
            if (_Expression == oldElement) {
                SetExpression(newElement as LiteExpression);
                return;
            }
        }

        /// <summary>
        /// The order must match WriteData: identifier, then expression. The direct casts throw
        /// InvalidCastException if the stream yields an element of another type.
        /// </summary>
        public override void ReadData(BinaryReader reader) {
            base.ReadData(reader);
            SetIdent((LiteQueryIdent)Read(reader, FirstSourceFile));
            SetExpression((LiteExpression)Read(reader, FirstSourceFile));
        }      
        
        public override void WriteData(BinaryWriter writer) {
            base.WriteData(writer);
            LiteElement.Write(writer, _Ident);
            LiteElement.Write(writer, _Expression);
        }

        public IExpression Expression { get { return _Expression; } }
        public IQueryIdent QueryIdent { get { return _Ident; } }        
        public override LanguageElementType ElementType { get { return LanguageElementType.InExpression; } }
        public override int ImageIndex { get { return 18; } }
    }
}
