/*
 * Models an expression built around a single type reference. The constructor, ReplaceChild,
 * CloneDataFrom and ReadData all store the reference through SetTypeReference, so the child's
 * parent link points back to this node. Visiting and child enumeration yield that one reference
 * when present, and Resolve hands the whole node to the resolver's IDefaultValueExpression
 * overload.
 */
using System;
using System.IO;
using System.Collections.Generic;
using System.ComponentModel;

namespace DevExpress.SolriNex.StructuralParser {
    [Serializable]
    class LiteDefaultValueExpression : LiteExpression, IDefaultValueExpression {
        LiteTypeReferenceExpression _TypeReference;

        public LiteDefaultValueExpression() { }

        public LiteDefaultValueExpression(LiteTypeReferenceExpression typeReference) {
            SetTypeReference(typeReference);
        }
        /// <summary>
        /// Replacement happens only when oldElement is the current reference by identity. A
        /// newElement that is not a LiteTypeReferenceExpression becomes null through the as cast
        /// and clears the reference.
        /// </summary>
        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
            if(_TypeReference == oldElement)
                SetTypeReference(newElement as LiteTypeReferenceExpression);
        }
        protected override void Accept(IElementVisitor visitor) {
            if(_TypeReference != null)
                visitor.Visit(_TypeReference);
        }
        protected override IEnumerable<IElement> GetAllChildren() {
            if(_TypeReference != null)
                yield return _TypeReference;
        }
        /// <summary>
        /// Null is accepted and clears the reference without touching any parent link.
        /// </summary>
        protected void SetTypeReference(LiteTypeReferenceExpression typeReference) {
            _TypeReference = typeReference;
            if(_TypeReference == null)
                return;
            _TypeReference.SetParent(this);
        }
        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
            if(source == null)
                return;
            base.CloneDataFrom(source, options);
            if(!(source is LiteDefaultValueExpression))
                return;
            LiteDefaultValueExpression defaultValue = (LiteDefaultValueExpression)source;
            // The source's reference is cloned through its own Clone and then reparented to this
            // node by SetTypeReference.
            if(defaultValue._TypeReference != null)
                SetTypeReference(defaultValue._TypeReference.Clone(options) as LiteTypeReferenceExpression);
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options) {
            LiteDefaultValueExpression ret = new LiteDefaultValueExpression();
            ret.CloneDataFrom(this, options);
            return ret;
        }
        public override IElement Resolve(ISourceTreeResolver resolver) {
            // A null resolver yields null. The cast selects the resolver overload for
            // IDefaultValueExpression.
            if(resolver == null)
                return null;
            return resolver.Resolve((IDefaultValueExpression)this);
        }
        public override void WriteData(BinaryWriter writer) {
            base.WriteData(writer);
            Write(writer, _TypeReference);
        }
        public override void ReadData(BinaryReader reader) {
            base.ReadData(reader);
            // The value read is cast directly, so data at this position that is not a
            // LiteTypeReferenceExpression throws InvalidCastException. A null value is passed on
            // and leaves the reference empty.
            SetTypeReference((LiteTypeReferenceExpression)Read(reader, FirstSourceFile));
        }
        public override LanguageElementType ElementType { get { return LanguageElementType.DefaultValueExpression; } }
        public override int ImageIndex { get { return (int)LanguageElementImage.ConstructorCall; } }
        public ITypeReferenceExpression TypeReference { get { return _TypeReference; } }
    }
}
