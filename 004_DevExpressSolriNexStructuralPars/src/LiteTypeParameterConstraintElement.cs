/*
 * Models the constraints that can be placed on a type parameter: an abstract base plus class,
 * named-type, new and struct variants. Only the named variant owns a child, a type reference that
 * it parents through SetTypeReference and exposes as TypeReference. The other three report no
 * children, ignore visitors and replacement requests, and add nothing to the serialized data. Each
 * Clone creates an empty instance of its exact variant and copies into it with CloneDataFrom, and
 * each ReadData mirrors its WriteData order, base data first.
 */
using System.IO;
using System.ComponentModel;
using DevExpress.ZenmeRix.Parser;
using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser
{
    /// <summary>
    /// Abstract, so only the concrete variants are created; its WriteData and ReadData just forward
    /// to LiteSolidElement and keep that class's stream layout.
    /// </summary>
    [System.Serializable]
    abstract class LiteTypeParameterConstraintElement : LiteSolidElement, ITypeParameterConstraint
    {
        public LiteTypeParameterConstraintElement() { }
        public override void WriteData(BinaryWriter writer)
        {
            base.WriteData(writer);
        }
        public override void ReadData(BinaryReader reader)
        {
            base.ReadData(reader);
        }
    }

    /// <summary>
    /// Constraint with no operand, so it owns no children and has nothing of its own to copy or
    /// serialize.
    /// </summary>
    [System.Serializable]
    class LiteClassTypeParameterConstraintElement : LiteTypeParameterConstraintElement, IClassTypeParameterConstraint
    {
        public LiteClassTypeParameterConstraintElement() {}
    
        #region CloneDataFrom
        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
        {
            if (source == null)
                return;
            // Only base data is copied; no type check follows because this class has no fields of
            // its own.
            base.CloneDataFrom(source, options);
        }
        #endregion

        /// <summary>
        /// Nothing to visit, because the element owns no children.
        /// </summary>
        protected override void Accept(IElementVisitor visitor)
        {
        }

        protected override IEnumerable<IElement> GetAllChildren()
        {
            yield break;
        }

        /// <summary>
        /// With no children, any replacement request leaves the element unchanged.
        /// </summary>
        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
        {
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options)
        {
            LiteClassTypeParameterConstraintElement classParamConstraint = new LiteClassTypeParameterConstraintElement();
            classParamConstraint.CloneDataFrom(this, options);
            return classParamConstraint;
        }

        public override void WriteData(BinaryWriter writer)
        {
            base.WriteData(writer);
        }

        public override void ReadData(BinaryReader reader)
        {
            base.ReadData(reader);
        }

        public override LanguageElementType ElementType
        {
            get
            {
                return LanguageElementType.ClassTypeParameterConstraint;
            }
        }
        public override int ImageIndex
        {
            get { return 58; }
        }

    }

    /// <summary>
    /// Constraint that names a type; the referenced type is its only child.
    /// </summary>
    [System.Serializable]
    class LiteNamedTypeParameterConstraintElement : LiteTypeParameterConstraintElement, INamedTypeParameterConstraint
    {
        /// <summary>
        /// Null after the parameterless constructor until CloneDataFrom or ReadData sets it.
        /// </summary>
        private LiteTypeReferenceExpression _TypeReference;
        public LiteNamedTypeParameterConstraintElement() { }

        /// <summary>
        /// Routing through SetTypeReference makes this element the parent of the reference.
        /// </summary>
        public LiteNamedTypeParameterConstraintElement(LiteTypeReferenceExpression typeReference)
        {
            SetTypeReference(typeReference);
        }

        #region Children

        protected override void Accept(IElementVisitor visitor)
        {
            if (_TypeReference != null)
                visitor.Visit(_TypeReference);
        }

        /// <summary>
        /// Yields at most one element, the type reference, matching what Accept visits.
        /// </summary>
        protected override IEnumerable<IElement> GetAllChildren()
        {
            if (_TypeReference != null)
                yield return _TypeReference;
        }
        #endregion

        #region CloneDataFrom
        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
        {
            if (source == null)
                return;
            base.CloneDataFrom(source, options);
            if (!(source is LiteNamedTypeParameterConstraintElement))
                return;

            LiteNamedTypeParameterConstraintElement namedParamConstraint = (LiteNamedTypeParameterConstraintElement)source;
            // The reference is cloned with the given options, so the copy owns a separate child
            // whose parent is the copy.
            if (namedParamConstraint._TypeReference != null)
                SetTypeReference(namedParamConstraint._TypeReference.Clone(options) as LiteTypeReferenceExpression);
        }
        #endregion

        protected void SetTypeReference(LiteTypeReferenceExpression expression)
        {
            _TypeReference = expression;
            if (_TypeReference != null)
                _TypeReference.SetParent(this);
        }

        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
        {
            // Compared by reference, so any other oldElement is ignored; if newElement is not a
            // LiteTypeReferenceExpression, the as cast clears the reference to null.
            if (_TypeReference == oldElement)
            {
                SetTypeReference(newElement as LiteTypeReferenceExpression);
                return;
            }
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options)
        {
            LiteNamedTypeParameterConstraintElement namedParamConstraint = new LiteNamedTypeParameterConstraintElement();
            namedParamConstraint.CloneDataFrom(this, options);
            return namedParamConstraint;
        }

        public override void WriteData(BinaryWriter writer)
        {
            base.WriteData(writer);
            // The reference is written right after the base data whatever its value, and ReadData
            // reads it back at that same position.
            LiteElement.Write(writer, _TypeReference);
        }

        public override void ReadData(BinaryReader reader)
        {
            base.ReadData(reader);
            // The element's first source file is passed as the context for restoring the
            // reference.
            SetTypeReference((LiteTypeReferenceExpression)LiteElement.Read(reader, FirstSourceFile));
        }

        public override LanguageElementType ElementType
        {
            get
            {
                return LanguageElementType.NamedTypeParameterConstraint;
            }
        }

        public override int ImageIndex
        {
            get { return 58; }
        }

        public ITypeReferenceExpression TypeReference { get { return _TypeReference; } }
    }

    /// <summary>
    /// Constraint with no operand, like the class variant, told apart only by reporting
    /// NewTypeParameterConstraint as its ElementType.
    /// </summary>
    [System.Serializable]
    class LiteNewTypeParameterConstraintElement : LiteTypeParameterConstraintElement, INewTypeParameterConstraint
    {
        public LiteNewTypeParameterConstraintElement() { }

        #region Children

        protected override void Accept(IElementVisitor visitor)
        {
        }

        protected override IEnumerable<IElement> GetAllChildren()
        {
            yield break;
        }
        #endregion

        #region CloneDataFrom
        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
        {
            if (source == null)
                return;
            base.CloneDataFrom(source, options);
        }
        #endregion

        /// <summary>
        /// The element has no children, so replacement requests have no effect.
        /// </summary>
        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
        {
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options)
        {
            LiteNewTypeParameterConstraintElement newParamConstraint = new LiteNewTypeParameterConstraintElement();
            newParamConstraint.CloneDataFrom(this, options);
            return newParamConstraint;
        }

        public override void WriteData(BinaryWriter writer)
        {
            base.WriteData(writer);
        }

        public override void ReadData(BinaryReader reader)
        {
            base.ReadData(reader);
        }

        public override LanguageElementType ElementType
        {
            get
            {
                return LanguageElementType.NewTypeParameterConstraint;
            }
        }

        public override int ImageIndex
        {
            get { return 58; }
        }
        
    }

    /// <summary>
    /// Operand-free constraint with the same empty behaviour as the class and new variants,
    /// reporting StructTypeParameterConstraint as its ElementType.
    /// </summary>
    [System.Serializable]
    class LiteStructTypeParameterConstraintElement : LiteTypeParameterConstraintElement, IStructTypeParameterConstraint
    {
        public LiteStructTypeParameterConstraintElement() { }

        #region Children

        protected override void Accept(IElementVisitor visitor)
        {
        }

        protected override IEnumerable<IElement> GetAllChildren()
        {
            yield break;
        }
        #endregion

        #region CloneDataFrom
        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
        {
            if (source == null)
                return;
            base.CloneDataFrom(source, options);
        }
        #endregion

        /// <summary>
        /// With no children to replace, the call leaves the element unchanged.
        /// </summary>
        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
        {
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options)
        {
            LiteStructTypeParameterConstraintElement structParamConstraint = new LiteStructTypeParameterConstraintElement();
            structParamConstraint.CloneDataFrom(this, options);
            return structParamConstraint;
        }

        public override void WriteData(BinaryWriter writer)
        {
            base.WriteData(writer);
        }

        public override void ReadData(BinaryReader reader)
        {
            base.ReadData(reader);
        }

        public override LanguageElementType ElementType
        {
            get
            {
                return LanguageElementType.StructTypeParameterConstraint;
            }
        }
        public override int ImageIndex
        {
            get { return 58; }
        }
        
    }
    

}
