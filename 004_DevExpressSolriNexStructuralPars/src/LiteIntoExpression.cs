/*
 * Represents a query into continuation that holds a single identifier target. Every path that
 * installs the target goes through SetTarget, which reparents it to this node. These paths are the
 * constructor, cloning, replacement and deserialization.
 */
using System;
using System.IO;
using System.Collections;
using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
    [Serializable]
    internal class LiteIntoExpression : LiteQueryExpressionBase, IIntoExpression {
        private LiteQueryIdent _IntoTarget;

        public LiteIntoExpression() : base() { }
        public LiteIntoExpression(LiteQueryIdent intoTarget) : base() {
            SetTarget(intoTarget);
        }

        /// <summary>
        /// A null target clears the field and skips reparenting.
        /// </summary>
        private void SetTarget(LiteQueryIdent intoTarget) {
            _IntoTarget = intoTarget;
            if (_IntoTarget == null) return;
            _IntoTarget.SetParent(this);
        }

        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
            if (source == null) return;
            base.CloneDataFrom(source, options);
            LiteIntoExpression view = source as LiteIntoExpression;
            if (view == null) return;
            if (view._IntoTarget != null)
                SetTarget(view._IntoTarget.Clone(options) as LiteQueryIdent);
        }

        protected override void Accept(IElementVisitor visitor) {
            if (_IntoTarget != null)
                visitor.Visit(_IntoTarget);
        }
        protected override IEnumerable<IElement> GetAllChildren() {
            if (_IntoTarget != null) yield return _IntoTarget;
        }

        public override LiteElement Clone(ElementCloneOptions options) {
            LiteIntoExpression clone = new LiteIntoExpression();
            clone.CloneDataFrom(this, options);
            return clone;
        }
        public override IElement Resolve(ISourceTreeResolver resolver) { return null; }

        /// <summary>
        /// Only a reference match with the current target is replaced. A replacement that is not a
        /// LiteQueryIdent becomes null through the as conversion.
        /// </summary>
        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
            if (_IntoTarget == oldElement)
                SetTarget(newElement as LiteQueryIdent);
        }

        /// <summary>
        /// Uses as rather than a cast, so an element of another type read from the stream leaves
        /// the target null instead of throwing.
        /// </summary>
        public override void ReadData(BinaryReader reader) {
            base.ReadData(reader);
            SetTarget(Read(reader, FirstSourceFile) as LiteQueryIdent);
        }      
        
        public override void WriteData(BinaryWriter writer) {
            base.WriteData(writer);
            LiteElement.Write(writer, _IntoTarget);
        }

        public IQueryIdent IntoTarget { get { return _IntoTarget; } }
        public override LanguageElementType ElementType { get { return LanguageElementType.IntoExpression; } }
        public override int ImageIndex { get { return 18; } }
    }
}
