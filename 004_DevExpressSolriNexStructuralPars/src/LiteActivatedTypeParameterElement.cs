/*
 * Models a type parameter that carries one extra type reference, exposed as ActivatedType, on top
 * of the name-based data held by its base class. The reference is always attached through
 * SetActivatedType, which makes this element its parent, so construction, cloning and
 * deserialization all keep the child's parent link. Clone builds an empty instance and copies into
 * it through CloneDataFrom. Binary persistence writes the base data, then the reference's first
 * source file, then the reference itself, and ReadData consumes them in that same order.
 */
using System.IO;
using System.ComponentModel;
using DevExpress.ZenmeRix.Parser;

namespace DevExpress.SolriNex.StructuralParser
{
    [System.Serializable]
    class LiteActivatedTypeParameterElement : LiteTypeParameterElement
    {
        private LiteTypeReferenceExpression _ActivatedType;

        public LiteActivatedTypeParameterElement() { }

        public LiteActivatedTypeParameterElement(string name, LiteTypeReferenceExpression type)
            : base(name)
        {
            SetActivatedType(type);
        }

        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
        {
            if (source == null)
                return;

            base.CloneDataFrom(source, options);
            // A source of any other element type contributes only its base data; the activated
            // type keeps its current value, which is null for a fresh instance made by Clone.
            if (!(source is LiteActivatedTypeParameterElement))
                return;

            LiteActivatedTypeParameterElement activatedTypeParameterElement = (LiteActivatedTypeParameterElement)source;
            // The reference is cloned with the same options, so the copy gets its own child whose
            // parent is the copy.
            if (activatedTypeParameterElement._ActivatedType != null)
                SetActivatedType(activatedTypeParameterElement._ActivatedType.Clone(options) as LiteTypeReferenceExpression);
        }

        public void SetActivatedType(LiteTypeReferenceExpression type)
        {
            _ActivatedType = type;
            if (_ActivatedType != null)
                _ActivatedType.SetParent(this);
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options)
        {
            LiteActivatedTypeParameterElement activatedTypeParameterElement = new LiteActivatedTypeParameterElement();
            activatedTypeParameterElement.CloneDataFrom(this, options);
            return activatedTypeParameterElement;
        }

        public override void WriteData(BinaryWriter writer)
        {
            base.WriteData(writer);
            // A file slot is written even when there is no reference, so ReadData can read the
            // file slot unconditionally and the stream layout stays fixed.
            if (_ActivatedType != null)
                WriteFile(writer, _ActivatedType.FirstSourceFile);
            else
                WriteFile(writer, null);
            LiteElement.Write(writer, _ActivatedType);
        }

        public override void ReadData(BinaryReader reader)
        {
            base.ReadData(reader);
            // The file read here is passed to LiteElement.Read as the context for restoring the
            // reference.
            SourceFile firstFile = ReadFile(reader) as SourceFile;
            SetActivatedType((LiteTypeReferenceExpression)LiteElement.Read(reader, firstFile));
        }

        public override ITypeReferenceExpression ActivatedType { get { return _ActivatedType; } }
    }
}
