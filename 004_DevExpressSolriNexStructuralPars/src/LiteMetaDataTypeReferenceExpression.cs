/*
 * Metadata type references: an abstract base with default answers for every type-reference query,
 * plus pointer, simple named and dynamic forms. The base stores only an assembly cookie, which is
 * serialized after the base data and copied on clone. Pointer references also own a nested base
 * type, which is cloned deeply, serialized as a nested element and parented to the pointer. Type
 * tests resolve the reference with ResolveType and ask the resolved ITypeElement, and
 * FullSignature joins the signature of the Source expression, which is BaseType, with this
 * reference's own part.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser {
    [Serializable]
    abstract class LiteMetaDataTypeReferenceExpression : LiteMetaDataExpression, ITypeReferenceExpression, ITypeReferenceExpressionModifier, IHasTypeAssemblyCookie {
        /// <summary>
        /// An Int32 kept with the reference through cloning and serialization; this code only
        /// stores it, copies it and exposes it through IHasTypeAssemblyCookie.
        /// </summary>
        private int _TypeAssemblyCookie;

        public LiteMetaDataTypeReferenceExpression() { }

        #region IHasTypeAssemblyCookie Members
        int IHasTypeAssemblyCookie.TypeAssemblyCookie {
            get { return TypeAssemblyCookie;  }
        }
        #endregion

        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
            if (source == null)
                return;

            base.CloneDataFrom(source, options);

            LiteMetaDataTypeReferenceExpression type = source as LiteMetaDataTypeReferenceExpression;
            if (type == null)
                return;

            // Copies the shared type properties and, because the source is a metadata type
            // reference, its cookie as well.
            SetTypeProperties(type);
        }

        protected override void Accept(IElementVisitor visitor) { }

        protected override IEnumerable<IElement> GetAllChildren() {
            return null;
        }

        /// <summary>
        /// The IsConst, IsVolatile, IsManaged and TypeReferenceType setters declared here are
        /// empty, so unless a subclass overrides them only TypeAssemblyCookie is really copied. The
        /// pointer class overrides only the TypeReferenceType getter, so its setter stays empty
        /// too.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void SetTypeProperties(ITypeReferenceExpression type) {
            if (type == null)
                return;
            TypeReferenceType = type.TypeReferenceType;
            IsConst = type.IsConst;
            IsVolatile = type.IsVolatile;
            IsManaged = type.IsManaged;

            // The cookie is copied only from another metadata type reference; other
            // ITypeReferenceExpression sources leave it unchanged.
            LiteMetaDataTypeReferenceExpression metaType = type as LiteMetaDataTypeReferenceExpression;
            if (metaType != null)
                TypeAssemblyCookie = metaType.TypeAssemblyCookie;
        }

        public bool IsIdenticalTo(ITypeReferenceExpression typeRef) {
            // Uses the shared ParserServices.SourceTreeResolver, whereas Is(string) builds a new
            // SourceTreeResolver.
            return SolriNex.StructuralParser.CodeAnalysis.TypeComparer.TypesAreEqual(ParserServices.SourceTreeResolver, this, typeRef);
        }

        public ITypeReferenceExpression GetElementType() {
            return SourceModelUtils.GetInnerType(this);
        }

        public bool UsesTypeParameters(IGenericElement generic) {
            return ArgumentsHelper.UsesTypeParameters(this, generic);
        }

        public bool IsTypeParameter(IGenericElement generic) {
            return ArgumentsHelper.IsTypeParameter(this, generic);
        }

        public ITypeReferenceExpression CreateArrayReference(int rank) {
            // The rank is narrowed to ushort, so out-of-range values wrap; for example, -1 becomes
            // 65535 and 65537 becomes 1.
            return new LiteMetaDataArrayTypeReferenceExpression(this, (ushort)rank);
        }

        public abstract void AddTypeArgument(ITypeReferenceExpression argument);

        /// <summary>
        /// Calls AddTypeArgument for each argument in order; the pointer and simple subclasses
        /// implement it as a no-op, so for them the arguments are dropped.
        /// </summary>
        public virtual void AddTypeArguments(ITypeReferenceExpressionCollection arguments) {
            if (arguments == null)
                return;
            int count = arguments.Count;
            for (int i = 0; i < count; i++) {
                AddTypeArgument(arguments[i]);
            }
        }
        
        #region Serialization Routines
        public override void ReadData(System.IO.BinaryReader reader) {            
            base.ReadData(reader);
            // Must stay after base.ReadData to match WriteData, which writes the cookie after the
            // base data.
            _TypeAssemblyCookie = reader.ReadInt32();
        }

        public override void WriteData(BinaryWriter writer) {
            base.WriteData(writer);

            writer.Write(_TypeAssemblyCookie);
        }
        #endregion

        public override bool Is(string fullTypeName) {
            ISourceTreeResolver resolver = new SourceTreeResolver();
            return Is(resolver, fullTypeName);
        }

        public override bool Is(ITypeElement type) {
            if (type == null)
                return false;
            return Is(type.FullName);
        }

        public override bool Is(Type type) {
            if (type == null)
                return false;
            return Is(type.FullName);
        }

        public override bool Is(ISourceTreeResolver resolver, string fullTypeName) {
            if (resolver == null)
                return false;
            // Resolves with ResolveType rather than ResolveExpression as the base does; returns
            // false when the result is not an ITypeElement.
            ITypeElement type = resolver.ResolveType(this) as ITypeElement;
            if (type == null)
                return false;
            return type.Is(resolver, fullTypeName);
        }

        internal int TypeAssemblyCookie {
            get { return _TypeAssemblyCookie; }
            set { _TypeAssemblyCookie = value; }
        }

        public override LanguageElementType ElementType {
            get { return LanguageElementType.TypeReferenceExpression; }
        }

        public override int ImageIndex {
            get { return 94; }
        }


        public virtual bool IsNullable {
            get { return false; }
        }

        public virtual bool IsDynamic {
            get { return false; }
        }

        public virtual bool IsGeneric {
            // With the default empty TypeArguments collection this is false.
            get { return TypeArguments != null && TypeArguments.Count > 0; }
        }

        public virtual IExpression Source {
            // For a pointer this is the pointed-to type, which FullSignature then uses as the
            // qualifier.
            get { return BaseType; }
        }

        public virtual ITypeReferenceExpression BaseType {
            get { return null; }
        }

        public virtual int Rank {
            get { return 0; }
        }

        public virtual IExpressionCollection ArrayBounds {
            get { return EmptyLiteElements.EmptyIExpressionCollection; }
        }

        public virtual bool IsArrayType {
            get { return false; }
        }

        public virtual bool IsPointerType {
            get { return false; }
        }

        public virtual bool IsConst {
            get { return false; }
            set { }
        }

        public virtual bool IsUnbound {
            get { return false; }
        }

        public virtual bool IsReferenceType {
            get { return false; }
        }

        public virtual bool IsManaged {
            get { return false; }
            set { }
        }

        public virtual bool IsVolatile {
            get { return false; }
            set { }
        }

        public virtual TypeReferenceType TypeReferenceType {
            get { return TypeReferenceType.Invalid; }
            set { }
        }

        public bool HasElementType {
            // False by default, since TypeReferenceType defaults to Invalid; pointer references
            // override TypeReferenceType to return Pointer.
            get { return TypeReferenceType != TypeReferenceType.Invalid; }
        }

        public virtual ITypeReferenceExpressionCollection TypeArguments {
            get { return EmptyLiteElements.EmptyITypeReferenceExpressionCollection; }
        }

        public int TypeArity {
            get { return 0; }
        }

        public virtual string FullSignature {
            get {
                // Example: a source signature "Outer" and own part "Inner" give "Outer.Inner". If
                // either part is null or empty, the other is returned alone, and a Source that is
                // not an IReferenceExpression contributes nothing.
                string result = GetSignaturePart();
                if (Source == null)
                    return result;

                string sourceSignature = string.Empty;
                IReferenceExpression sourceExpression = Source as IReferenceExpression;
                if (Source != null && sourceExpression != null)
                    sourceSignature = sourceExpression.FullSignature;

                if (sourceSignature == null || sourceSignature.Length == 0)
                    return result;

                if (result == null || result.Length == 0)
                    return sourceSignature;

                return string.Format("{0}.{1}", sourceSignature, result);
            }
        }

        public virtual ITypeReferenceExpression CreateResolvePoint() {
            // Each call returns a new wrapper around this reference.
            return new LiteTypeReferenceExpressionWrapper(this);
        }

        public bool IsMulOperator { get { return false; } }

        public IExpression NameQualifier {
            get { return null; }
        }
    }
    
    [Serializable]
    class LiteMetaDataPointerTypeReferenceExpression : LiteMetaDataTypeReferenceExpression {
        /// <summary>
        /// The pointed-to type; SetBaseType makes this pointer its parent when the type supports
        /// IElementModifier.
        /// </summary>
        private ITypeReferenceExpression _BaseType;

        public LiteMetaDataPointerTypeReferenceExpression() { }

        /// <summary>
        /// Takes ownership of the given base type by making this pointer its parent through
        /// SetBaseType.
        /// </summary>
        public LiteMetaDataPointerTypeReferenceExpression(LiteMetaDataTypeReferenceExpression baseType) {
            SetBaseType(baseType);
        }

        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
            // Compares by reference, so only the exact current base type object is replaced.
            if (_BaseType == oldElement)
                SetBaseType(newElement as ITypeReferenceExpression);
        }

        protected override void Accept(IElementVisitor visitor) {
            if (_BaseType != null)
                visitor.Visit(_BaseType);
        }

        protected override IEnumerable<IElement> GetAllChildren() {
            if (_BaseType != null)
                yield return _BaseType;
        }

        /// <summary>
        /// Null is accepted and clears the base type without touching any parent.
        /// </summary>
        protected void SetBaseType(ITypeReferenceExpression baseType) {
            _BaseType = baseType;
            if (baseType == null)
                return;
            IElementModifier modifier = baseType as IElementModifier;
            if (modifier != null)
                modifier.SetParent(this);
        }

        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
            if (source == null)
                return;
            base.CloneDataFrom(source, options);

            LiteMetaDataPointerTypeReferenceExpression pointer = source as LiteMetaDataPointerTypeReferenceExpression;
            if (pointer == null)
                return;
            // The base type is cloned rather than shared, so the clone owns its own child and
            // becomes that child's parent. If Clone returns something that is not an
            // ITypeReferenceExpression, the base type stays null.
            if (pointer._BaseType != null)
                SetBaseType(pointer._BaseType.Clone(options) as ITypeReferenceExpression);
        }
    
        #region Clone
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options) {
            LiteMetaDataPointerTypeReferenceExpression result = new LiteMetaDataPointerTypeReferenceExpression();
            result.CloneDataFrom(this, options);
            return result;
        }
        #endregion

        #region Serialization routines
        public override void ReadData(BinaryReader reader) {
            base.ReadData(reader);
            // Reads the nested element written by WriteData; a null result gives a pointer with no
            // base type.
            SetBaseType(LiteMetaDataElement.Read(reader) as ITypeReferenceExpression);
        }

        public override void WriteData(BinaryWriter writer) {
            base.WriteData(writer);
            // A base type that is not a LiteMetaDataElement is written with the null marker byte.
            LiteMetaDataElement.Write(writer, _BaseType as LiteMetaDataElement);
        }
        #endregion

        public override IElement Resolve(ISourceTreeResolver resolver) {
            if (resolver == null)
                return null;

            return resolver.Resolve(this);
        }

        public override void AddTypeArgument(ITypeReferenceExpression argument) { }

        public override ITypeReferenceExpression BaseType {
            get { return _BaseType; }
        }

        public override bool IsPointerType {
            get { return true; }
        }

        public override TypeReferenceType TypeReferenceType {
            get { return TypeReferenceType.Pointer; }
        }
    }
    
    [Serializable]
    class LiteMetaDataSimpleTypeReferenceExpression : LiteMetaDataTypeReferenceExpression {
        /// <summary>
        /// Set from serialized data by LiteMetaDataElement.Read, which assigns Name from the
        /// element header; ReadData and WriteData add nothing for it.
        /// </summary>
        private string _Name;

        public LiteMetaDataSimpleTypeReferenceExpression() { }

        public LiteMetaDataSimpleTypeReferenceExpression(string name) {
            _Name = name;
        }

        protected override void Accept(IElementVisitor visitor) {
            // With the inherited defaults, BaseType is null and TypeArguments is an empty
            // collection, so nothing is visited unless a subclass overrides them.
            if (BaseType != null)
                visitor.Visit(BaseType);
            if (TypeArguments != null)
                foreach (IElement el in TypeArguments)
                    visitor.Visit(el);
        }

        protected override IEnumerable<IElement> GetAllChildren() {
            if (BaseType != null)
                yield return BaseType;

            if (TypeArguments != null)
                foreach (IElement element in TypeArguments)
                    yield return element;
        }

        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
            if (source == null)
                return;

            base.CloneDataFrom(source, options);

            LiteMetaDataSimpleTypeReferenceExpression simpleTypeReferenceExpression = source as LiteMetaDataSimpleTypeReferenceExpression;
            if (simpleTypeReferenceExpression == null)
                return;
            _Name = simpleTypeReferenceExpression._Name;
        }

        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
        }

        public override IElement Resolve(ISourceTreeResolver resolver) {
            if (resolver == null)
                return null;
            return resolver.Resolve(this);
        }

        #region Clone
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options) {
            // Choosing the class from IsDynamic keeps the dynamic flag on clones, because the flag
            // comes only from the subclass and is not stored as data.
            LiteMetaDataSimpleTypeReferenceExpression result = IsDynamic ? new LiteMetaDataDynamicTypeReferenceExpression() : new LiteMetaDataSimpleTypeReferenceExpression();
            result.CloneDataFrom(this, options);
            return result;
        }
        #endregion

        #region Serialization routines
        public override void ReadData(System.IO.BinaryReader reader) {
            base.ReadData(reader);
        }

        public override void WriteData(BinaryWriter writer) {
            base.WriteData(writer);
        }
        #endregion

        /// <summary>
        /// Type arguments are ignored, so TypeArguments keeps the inherited empty collection.
        /// </summary>
        public override void AddTypeArgument(ITypeReferenceExpression argument) { }

        public override string Name {
            get { return _Name; }
            set { _Name = value; }
        }
    }

    [Serializable]
    class LiteMetaDataDynamicTypeReferenceExpression : LiteMetaDataSimpleTypeReferenceExpression {
        public LiteMetaDataDynamicTypeReferenceExpression() { }

        public override bool IsDynamic {
            get { return true; }
        }
    }
}
