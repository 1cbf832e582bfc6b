/*
 * Stores the size-initializer expressions of an array name modifier in a collection that is
 * created lazily on first access, so an instance that never receives initializers keeps the field
 * null. Both getters, the public one and the IArrayNameModifier one, share that lazy creation.
 * Visiting, child enumeration and serialization read the field directly and treat null as having
 * no children. Cloning deep-copies a non-empty collection, and WriteData and ReadData persist it
 * after the base data in matching order.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.ComponentModel;
using DevExpress.ZenmeRix.Parser;

namespace DevExpress.SolriNex.StructuralParser
{
    [System.Serializable]
    class LiteArrayNameModifier : LiteSolidElement, IArrayNameModifier
    {
        /// <summary>
        /// Stays null until a getter or AddSizeInitializer needs it; Accept and GetAllChildren skip
        /// a null field, so an untouched instance reports no children.
        /// </summary>
        private LiteExpressionCollection _SizeInitializers;

        public LiteArrayNameModifier() { }

        public LiteExpressionCollection SizeInitializers
        {
            get
            {
                if (_SizeInitializers == null)
                    _SizeInitializers = new LiteExpressionCollection();
                return _SizeInitializers;
            }
        }

        IExpressionCollection IArrayNameModifier.SizeInitializers
        {
            get
            {
                if (_SizeInitializers == null)
                    _SizeInitializers = new LiteExpressionCollection();
                return _SizeInitializers;
            }
        }

        public void AddSizeInitializer(LiteElement element)
        {
            // Null elements are ignored, so nothing is added and the collection is not created on
            // their account.
            if (element == null)
                return;
            LiteElementHelper.AddElement(this, SizeInitializers, element);
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options)
        {
            LiteArrayNameModifier arrayNameModifier = new LiteArrayNameModifier();
            arrayNameModifier.CloneDataFrom(this, options);
            return arrayNameModifier;
        }

        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
        {
            if (source == null)
                return;
            base.CloneDataFrom(source, options);
            if (!(source is LiteArrayNameModifier))
                return;

            LiteArrayNameModifier arrayNameModifier = (LiteArrayNameModifier)source;
            // An empty source collection is not copied, which leaves the clone's field null; for
            // visiting and enumeration that behaves the same as an empty list.
            if (arrayNameModifier._SizeInitializers != null && arrayNameModifier._SizeInitializers.Count != 0)
            {
                _SizeInitializers = arrayNameModifier._SizeInitializers.DeepClone() as LiteExpressionCollection;
                this.SetParent(_SizeInitializers);
            }
        }

        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
        {
            // Only the size initializers are searched, and reading the property creates the
            // collection if it was null; when oldElement is not among them the call changes
            // nothing.
            if (LiteElementHelper.Contains(SizeInitializers, oldElement))
                LiteElementHelper.Replace(SizeInitializers, oldElement, newElement);
        }

        protected override void Accept(IElementVisitor visitor)
        {
            if (_SizeInitializers != null)
                LiteModelUtils.VisitNodeList(_SizeInitializers, visitor);
        }

        protected override IEnumerable<IElement> GetAllChildren()
        {
            if (_SizeInitializers != null)
                foreach (IElement parameter in _SizeInitializers)
                    yield return parameter;
        }

        public override void WriteData(BinaryWriter writer)
        {
            base.WriteData(writer);
            LiteElement.Write(writer, _SizeInitializers);
        }

        public override void ReadData(BinaryReader reader)
        {
            base.ReadData(reader);
            // ReadElements fills the field by reference, using this element's first source file as
            // the context for the restored expressions.
            this.ReadElements<LiteExpressionCollection>(ref _SizeInitializers, reader, FirstSourceFile);
        }

        public override LanguageElementType ElementType { get { return LanguageElementType.ArrayNameModifier; } }
        public override int ImageIndex { get { return 58; } }
    }
}
