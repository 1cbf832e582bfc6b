/*
 * Defines the concrete type-declaration elements of the lightweight syntax tree: an elaborated
 * type that wraps an expression plus a kind, an enumeration with an optional underlying type name,
 * and a set of interface, module, class and struct variants. Every Clone here creates an empty
 * instance of its own class and fills it through CloneDataFrom, so the runtime type survives
 * copying. Ten of the twelve classes add no data; their WriteData and ReadData only forward to the
 * base, so their serialized layout is the inherited one. Those classes differ only in the
 * ElementType they report and, for some, the ImageIndex; the ones that do not override ImageIndex
 * take it from their base class.
 */
using System.Collections.Generic;
using System.IO;
using System.ComponentModel;
using DevExpress.ZenmeRix.Parser;

namespace DevExpress.SolriNex.StructuralParser
{
    /// <summary>
    /// A type element built from an expression and an ElaboratedKind rather than from a declared
    /// body; it reports IsTypeDeclaration as false.
    /// </summary>
    [System.Serializable]
    class LiteElaboratedTypeElement : LiteTypeElement, IElaboratedTypeElement
    {
        private ElaboratedKind _ElaboratedKind;
        private LiteExpression _Expression;

        public LiteElaboratedTypeElement() { }

        /// <summary>
        /// The base name is set to the empty string; the expression and the kind carry the
        /// element's content.
        /// </summary>
        public LiteElaboratedTypeElement(LiteExpression expression, ElaboratedKind kind)
            : base(string.Empty)
        {
            SetExpression(expression);
            _ElaboratedKind = kind;
        }

        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
        {
            // The comparison is by reference, so only the exact expression instance is replaced;
            // any other oldElement is passed on to the base implementation.
            if (_Expression == oldElement)
            {
                // If newElement is not a LiteExpression, the as cast yields null and the
                // expression is cleared.
                SetExpression(newElement as LiteExpression);
                return;
            }
            base.ReplaceChild(oldElement, newElement);
        }

        protected override void Accept(IElementVisitor visitor)
        {
            base.Accept(visitor);
            if (_Expression != null)
                visitor.Visit(_Expression);
        }

        /// <summary>
        /// Lets the iterator below reach the base enumeration through an ordinary method instead of
        /// using base inside the iterator body.
        /// </summary>
        private IEnumerable<IElement> GetBaseAllChildren()
        {
            return base.GetAllChildren();
        }

        /// <summary>
        /// Yields the inherited children first and the expression last, the same order in which
        /// Accept visits them.
        /// </summary>
        protected override IEnumerable<IElement> GetAllChildren()
        {
            foreach (IElement child in GetBaseAllChildren())
                yield return child;
            if (_Expression != null)
                yield return _Expression;
        }

        protected void SetExpression(LiteExpression expression)
        {
            _Expression = expression;
            if (_Expression != null)
                _Expression.SetParent(this);
        }

        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
        {
            if (source == null)
                return;

            base.CloneDataFrom(source, options);
            if (!(source is LiteElaboratedTypeElement))
                return;

            LiteElaboratedTypeElement elaboratedTypeElement = (LiteElaboratedTypeElement)source;
            if (elaboratedTypeElement._Expression != null)
                SetExpression(elaboratedTypeElement._Expression.Clone(options) as LiteExpression);
            // The kind is copied even when the source has no expression.
            _ElaboratedKind = elaboratedTypeElement._ElaboratedKind;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options)
        {
            LiteElaboratedTypeElement elaboratedTypeElement = new LiteElaboratedTypeElement();
            elaboratedTypeElement.CloneDataFrom(this, options);
            return elaboratedTypeElement;
        }

        public override void WriteData(BinaryWriter writer)
        {
            // Layout is base data, then the expression, then the kind; ReadData reads in this same
            // order, so a new field must be added at the same point in both methods.
            base.WriteData(writer);
            LiteElement.Write(writer, _Expression);
            // The kind is stored as one byte, so only ElaboratedKind values from 0 to 255 survive
            // a write and read unchanged.
            writer.Write((byte)_ElaboratedKind);
        }

        public override void ReadData(BinaryReader reader)
        {
            base.ReadData(reader);
            // FirstFile is cast with as, so if it is not a SourceFile the read context passed in
            // is null.
            SetExpression((LiteExpression)LiteElement.Read(reader, FirstFile as SourceFile));
            _ElaboratedKind = (ElaboratedKind)reader.ReadByte();
        }

        public override LanguageElementType ElementType { get { return LanguageElementType.ElaboratedType; } }
        public override int ImageIndex { get { return 94; } }
        public ElaboratedKind ElaboratedKind { get { return _ElaboratedKind; } }

        public IExpression Expression { get { return _Expression; } }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public override bool IsTypeDeclaration { get { return false; } }
    }

    /// <summary>
    /// Enumeration declaration that also keeps its underlying type as plain text.
    /// </summary>
    [System.Serializable]
    class LiteEnumerationElement : LiteTypeElement, IEnumerationElement
    {
        /// <summary>
        /// Null when no underlying type has been set.
        /// </summary>
        private string _UnderlyingType;

        public LiteEnumerationElement() { }
        public LiteEnumerationElement(string name) : base(name) { }

        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
        {
            if (source == null)
                return;
            base.CloneDataFrom(source, options);
            if (!(source is LiteEnumerationElement))
                return;
            LiteEnumerationElement enumerationElement = (LiteEnumerationElement)source;
            // A null source value is not copied, so the target keeps its own value; for the fresh
            // instance made by Clone that is null as well.
            if (enumerationElement._UnderlyingType != null)
                _UnderlyingType = enumerationElement._UnderlyingType;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options)
        {
            LiteEnumerationElement enumerationElement = new LiteEnumerationElement();
            enumerationElement.CloneDataFrom(this, options);
            return enumerationElement;
        }

        public override void WriteData(BinaryWriter writer)
        {
            base.WriteData(writer);
            // Written after the base data as a length-prefixed string, which is the format
            // ReadString expects at the same position in ReadData.
            writer.Write(_UnderlyingType);
        }

        public override void ReadData(BinaryReader reader)
        {
            base.ReadData(reader);
            _UnderlyingType = reader.ReadString();
        }

        public override LanguageElementType ElementType { get { return LanguageElementType.Enumeration; } }
        public override int ImageIndex { get { return 16; } }

        public string UnderlyingType
        {
            get { return _UnderlyingType; }
            set { _UnderlyingType = value; }
        }
    }

    /// <summary>
    /// Plain interface declaration; everything it copies, visits and serializes comes from
    /// LiteTypeElement.
    /// </summary>
    [System.Serializable]
    class LiteInterfaceElement : LiteTypeElement, IInterfaceElement
    {
        public LiteInterfaceElement() { }
        public LiteInterfaceElement(string name) : base(name) { }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options)
        {
            LiteInterfaceElement interfaceElement = new LiteInterfaceElement();
            interfaceElement.CloneDataFrom(this, options);
            return interfaceElement;
        }
        /// <summary>
        /// These forwarding overrides leave the stream layout identical to that of LiteTypeElement.
        /// </summary>
        public override void WriteData(BinaryWriter writer) { base.WriteData(writer); }
        public override void ReadData(BinaryReader reader) { base.ReadData(reader); }
        public override LanguageElementType ElementType { get { return LanguageElementType.Interface; } }
        public override int ImageIndex { get { return 27; } }
    }

    /// <summary>
    /// Derives from the interface element, so it keeps that class's ImageIndex and changes only the
    /// reported element type.
    /// </summary>
    [System.Serializable]
    class LiteInterfaceClassElement : LiteInterfaceElement, IInterfaceClassElement
    {
        public LiteInterfaceClassElement() { }
        public LiteInterfaceClassElement(string name) : base(name) { }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options)
        {
            LiteInterfaceClassElement interfaceClassElement = new LiteInterfaceClassElement();
            interfaceClassElement.CloneDataFrom(this, options);
            return interfaceClassElement;
        }
        public override void WriteData(BinaryWriter writer) { base.WriteData(writer); }
        public override void ReadData(BinaryReader reader) { base.ReadData(reader); }
        public override LanguageElementType ElementType { get { return LanguageElementType.InterfaceClass; } }
    }

    /// <summary>
    /// Same shape as LiteInterfaceClassElement, told apart only by reporting InterfaceStruct as its
    /// ElementType.
    /// </summary>
    [System.Serializable]
    class LiteInterfaceStructElement : LiteInterfaceElement, IInterfaceStructElement
    {
        public LiteInterfaceStructElement() { }
        public LiteInterfaceStructElement(string name) : base(name) { }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options)
        {
            LiteInterfaceStructElement interfaceStructElement = new LiteInterfaceStructElement();
            interfaceStructElement.CloneDataFrom(this, options);
            return interfaceStructElement;
        }

        public override void WriteData(BinaryWriter writer) { base.WriteData(writer); }
        public override void ReadData(BinaryReader reader) { base.ReadData(reader); }
        public override LanguageElementType ElementType { get { return LanguageElementType.InterfaceStruct; } }
    }

    /// <summary>
    /// Module declaration with no data of its own beyond LiteTypeElement.
    /// </summary>
    [System.Serializable]
    class LiteModuleElement : LiteTypeElement, IModuleElement
    {
        public LiteModuleElement() { }
        public LiteModuleElement(string name) : base(name) { }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options)
        {
            LiteModuleElement moduleElement = new LiteModuleElement();
            moduleElement.CloneDataFrom(this, options);
            return moduleElement;
        }

        public override void WriteData(BinaryWriter writer) { base.WriteData(writer); }
        public override void ReadData(BinaryReader reader) { base.ReadData(reader); }
        public override LanguageElementType ElementType { get { return LanguageElementType.Module; } }
        public override int ImageIndex { get { return 145; } }
    }

    /// <summary>
    /// Builds on LiteClassElement, so whatever that class holds is copied and serialized through
    /// the base calls; only ElementType is overridden here.
    /// </summary>
    [System.Serializable]
    class LiteRefClassElement : LiteClassElement, IRefClassElement
    {
        public LiteRefClassElement() { }
        public LiteRefClassElement(string name) : base(name) { }

        /// <summary>
        /// Creating a LiteRefClassElement here is what keeps the clone's runtime type;
        /// CloneDataFrom then copies the inherited state into it.
        /// </summary>
        public override LiteElement Clone(ElementCloneOptions options)
        {
            LiteRefClassElement refClassElement = new LiteRefClassElement();
            refClassElement.CloneDataFrom(this, options);
            return refClassElement;
        }

        public override void WriteData(BinaryWriter writer) { base.WriteData(writer); }
        public override void ReadData(BinaryReader reader) { base.ReadData(reader); }
        public override LanguageElementType ElementType { get { return LanguageElementType.RefClass; } }
    }

    /// <summary>
    /// Struct declaration that also serves as the base of the ref and value struct variants, which
    /// reuse its ImageIndex.
    /// </summary>
    [System.Serializable]
    class LiteStructElement : LiteTypeElement, IStructElement
    {
        public LiteStructElement() { }
        public LiteStructElement(string name) : base(name) { }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options)
        {
            LiteStructElement structElement = new LiteStructElement();
            structElement.CloneDataFrom(this, options);
            return structElement;
        }

        public override void WriteData(BinaryWriter writer) { base.WriteData(writer); }
        public override void ReadData(BinaryReader reader) { base.ReadData(reader); }
        public override LanguageElementType ElementType { get { return LanguageElementType.Struct; } }
        public override int ImageIndex { get { return 49; } }
    }

    /// <summary>
    /// Differs from LiteStructElement only by reporting RefStruct as its ElementType.
    /// </summary>
    [System.Serializable]
    class LiteRefStructElement : LiteStructElement, IRefStructElement
    {
        public LiteRefStructElement() { }
        public LiteRefStructElement(string name) : base(name) { }

        public override LiteElement Clone(ElementCloneOptions options)
        {
            LiteRefStructElement refStructElement = new LiteRefStructElement();
            refStructElement.CloneDataFrom(this, options);
            return refStructElement;
        }

        public override void WriteData(BinaryWriter writer) { base.WriteData(writer); }
        public override void ReadData(BinaryReader reader) { base.ReadData(reader); }
        public override LanguageElementType ElementType { get { return LanguageElementType.RefStruct; } }
    }

    /// <summary>
    /// Union declaration built on LiteClassElement; apart from its own Clone, only ElementType
    /// differs.
    /// </summary>
    [System.Serializable]
    class LiteUnionElement : LiteClassElement, IUnionElement
    {
        public LiteUnionElement() { }
        public LiteUnionElement(string name) : base(name) { }

        public override LiteElement Clone(ElementCloneOptions options)
        {
            LiteUnionElement unionElement = new LiteUnionElement();
            unionElement.CloneDataFrom(this, options);
            return unionElement;
        }

        public override void WriteData(BinaryWriter writer) { base.WriteData(writer); }
        public override void ReadData(BinaryReader reader) { base.ReadData(reader); }
        public override LanguageElementType ElementType { get { return LanguageElementType.Union; } }
    }

    /// <summary>
    /// Value class declaration built on LiteClassElement; apart from its own Clone, only
    /// ElementType differs.
    /// </summary>
    [System.Serializable]
    class LiteValueClassElement : LiteClassElement, IValueClassElement
    {
        public LiteValueClassElement() { }
        public LiteValueClassElement(string name) : base(name) { }

        public override LiteElement Clone(ElementCloneOptions options)
        {
            LiteValueClassElement valueClassElement = new LiteValueClassElement();
            valueClassElement.CloneDataFrom(this, options);
            return valueClassElement;
        }
        public override void WriteData(BinaryWriter writer) { base.WriteData(writer); }
        public override void ReadData(BinaryReader reader) { base.ReadData(reader); }
        public override LanguageElementType ElementType { get { return LanguageElementType.ValueClass; } }
    }

    /// <summary>
    /// Value struct variant of LiteStructElement, distinguished only by its ElementType.
    /// </summary>
    [System.Serializable]
    class LiteValueStructElement : LiteStructElement, IValueStructElement
    {
        public LiteValueStructElement() { }
        public LiteValueStructElement(string name) : base(name) { }

        public override LiteElement Clone(ElementCloneOptions options)
        {
            LiteValueStructElement valueStructElement = new LiteValueStructElement();
            valueStructElement.CloneDataFrom(this, options);
            return valueStructElement;
        }

        public override void WriteData(BinaryWriter writer) { base.WriteData(writer); }
        public override void ReadData(BinaryReader reader) { base.ReadData(reader); }
        public override LanguageElementType ElementType { get { return LanguageElementType.ValueStruct; } }
    }
}
