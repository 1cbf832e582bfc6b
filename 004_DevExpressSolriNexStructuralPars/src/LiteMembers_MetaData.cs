/*
 * Defines the lightweight metadata-backed elements for constructors, destructors, finalizers, enum
 * members, events and functions, plus prototype variants that add the IMethodPrototypeElement
 * interface. Every class clones the same way: Clone builds a fresh instance of its own runtime
 * type with the parameterless constructor, then CloneDataFrom copies the base data first and the
 * subclass's own fields after it. The event and function elements own child elements (a type
 * reference and, for events, add and remove methods). Those children are attached only through Set
 * methods that reparent them. Accept, GetAllChildren, ReplaceChild and the binary
 * WriteData/ReadData pair all expose them in one fixed order.
 */
using System;
using System.Collections.Generic;
using ZenmeRixParser = DevExpress.SolriNex.StructuralParser;
using MetaParser = DevExpress.SolriNex.Core.MetaData;
using System.ComponentModel;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser
{
    /// <summary>
    /// Method element whose IsConstructor is true and MethodType is Constructor; it adds no state
    /// of its own, so cloning, visiting and children all come from the base method element.
    /// </summary>
    [Serializable]
    class LiteMetaDataConstructorElement : LiteMetaDataMethodElement
    {
        public LiteMetaDataConstructorElement()
            : base()
        {
        }
        public LiteMetaDataConstructorElement(string name)
            : base(name)
        {
        }
        /// <summary>
        /// A null source returns before the base copy, so the target keeps its freshly constructed
        /// state; the type check after the base call adds nothing further because this class has no
        /// fields to copy.
        /// </summary>
        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
        {
            if (source == null)
                return;
            base.CloneDataFrom(source, options);
            if (!(source is LiteMetaDataConstructorElement))
                return;
        }
        protected override void Accept(IElementVisitor visitor)
        {
            base.Accept(visitor);
        }
        /// <summary>
        /// Wraps the base call in an ordinary method so the iterator below reaches the base
        /// children without using base inside the iterator body.
        /// </summary>
        IEnumerable<IElement> GetBaseAllChildren()
        {
            return base.GetAllChildren();
        }
        /// <summary>
        /// Yields exactly the base children, lazily and in the base's order; a subclass that adds
        /// children appends them after this sequence.
        /// </summary>
        protected override IEnumerable<IElement> GetAllChildren()
        {
            foreach (IElement child in GetBaseAllChildren())
                yield return child;
        }
        /// <summary>
        /// Creates the copy with the parameterless constructor and then fills it, so the result has
        /// this exact runtime type rather than the base method element's.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options)
        {
            LiteMetaDataConstructorElement result = new LiteMetaDataConstructorElement();
            result.CloneDataFrom(this, options);
            return result;
        }

        #region IMethodElement Members

        public override bool IsConstructor
        {
            get { return true; }
        }

        public override MethodTypeEnum MethodType
        {
            get { return ZenmeRixParser.MethodTypeEnum.Constructor; }
        }

        #endregion

        /// <summary>
        /// Always null, so callers must handle a constructor element that exposes no initializer.
        /// </summary>
        public IConstructorInitializerElement Initializer
        {
            get { return null; }
        }


    }
    /// <summary>
    /// Constructor element that also carries the IMethodPrototypeElement interface and reports
    /// ConstructorPrototype as its element type.
    /// </summary>
    [Serializable]
    class LiteMetaDataConstructorPrototype : LiteMetaDataConstructorElement,
                                          IMethodPrototypeElement
    {
        public LiteMetaDataConstructorPrototype()
            : base()
        {
        }
        public LiteMetaDataConstructorPrototype(string name)
            : base(name)
        {
        }
        /// <summary>
        /// This override is needed; without it the inherited Clone would return a plain
        /// LiteMetaDataConstructorElement, and the copy would lose the prototype interface and
        /// element type.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options)
        {
            LiteMetaDataConstructorPrototype result = new LiteMetaDataConstructorPrototype();
            result.CloneDataFrom(this, options);
            return result;
        }
        public override LanguageElementType ElementType
        {
            get { return LanguageElementType.ConstructorPrototype; }
        }

    }

    /// <summary>
    /// Method element whose IsDestructor is true and MethodType is Destructor; its stream layout is
    /// exactly the base method element's.
    /// </summary>
    [Serializable]
    class LiteMetaDataDestructorElement : LiteMetaDataMethodElement
    {
        public LiteMetaDataDestructorElement()
            : base()
        {
        }

        public LiteMetaDataDestructorElement(string name)
            : base(name)
        {
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options)
        {
            LiteMetaDataDestructorElement result = new LiteMetaDataDestructorElement();
            result.CloneDataFrom(this, options);
            return result;
        }
        /// <summary>
        /// Writes nothing beyond the base data; any field added here must be written and read at
        /// the same position in WriteData and ReadData, or later reads shift.
        /// </summary>
        public override void WriteData(BinaryWriter writer)
        {
            base.WriteData(writer);
        }
        public override void ReadData(BinaryReader reader)
        {
            base.ReadData(reader);
        }

        #region IMethodElement Members

        public override bool IsDestructor
        {
            get { return true; }
        }

        public override MethodTypeEnum MethodType
        {
            get { return MethodTypeEnum.Destructor; }
        }

        #endregion

    }

    /// <summary>
    /// Destructor element that also implements IMethodPrototypeElement; like its base, it only
    /// delegates serialization.
    /// </summary>
    [Serializable]
    class LiteMetaDataDestructorPrototype : LiteMetaDataDestructorElement,
                                          IMethodPrototypeElement
    {
        public LiteMetaDataDestructorPrototype()
            : base()
        {
        }
        public LiteMetaDataDestructorPrototype(string name)
            : base(name)
        {
        }
        /// <summary>
        /// Overridden so a cloned prototype stays a LiteMetaDataDestructorPrototype instead of
        /// falling back to the destructor element type.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options)
        {
            LiteMetaDataDestructorPrototype result = new LiteMetaDataDestructorPrototype();
            result.CloneDataFrom(this, options);
            return result;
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
            get { return LanguageElementType.ConstructorPrototype; }
        }

    }

    /// <summary>
    /// Method element that only changes MethodType to Finalizer; IsConstructor and IsDestructor are
    /// not overridden here, so their values come from the base method element.
    /// </summary>
    [Serializable]
    class LiteMetaDataFinalizerElement : LiteMetaDataMethodElement
    {
        public LiteMetaDataFinalizerElement()
            : base()
        {
        }

        public LiteMetaDataFinalizerElement(string name)
            : base(name)
        {
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options)
        {
            LiteMetaDataFinalizerElement result = new LiteMetaDataFinalizerElement();
            result.CloneDataFrom(this, options);
            return result;
        }

        #region IMethodElement Members

        public override MethodTypeEnum MethodType
        {
            get { return MethodTypeEnum.Finalizer; }
        }

        #endregion

    }
    /// <summary>
    /// Finalizer element that also implements IMethodPrototypeElement; its Clone override keeps the
    /// prototype runtime type in copies.
    /// </summary>
    [Serializable]
    class LiteMetaDataFinalizerPrototype : LiteMetaDataFinalizerElement, IMethodPrototypeElement
    {
        public LiteMetaDataFinalizerPrototype()
            : base()
        {
        }
        public LiteMetaDataFinalizerPrototype(string name)
            : base(name)
        {
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options)
        {
            LiteMetaDataFinalizerPrototype result = new LiteMetaDataFinalizerPrototype();
            result.CloneDataFrom(this, options);
            return result;
        }
        public override LanguageElementType ElementType
        {
            get { return LanguageElementType.ConstructorPrototype; }
        }

    }
    /// <summary>
    /// Member element for one enum member, with no state of its own; it reports EnumElement as its
    /// element type.
    /// </summary>
    [Serializable]
    class LiteMetaDataEnumElement : LiteMetaDataMemberElement,
                              IEnumElement
    {
        public LiteMetaDataEnumElement()
            : base()
        {
        }

        public LiteMetaDataEnumElement(string name)
            : base(name)
        {
        }

        protected override void Accept(IElementVisitor visitor)
        {
            base.Accept(visitor);
        }
        IEnumerable<IElement> GetBaseAllChildren()
        {
            return base.GetAllChildren();
        }
        protected override IEnumerable<IElement> GetAllChildren()
        {
            foreach (IElement child in GetBaseAllChildren())
                yield return child;
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options)
        {
            LiteMetaDataEnumElement result = new LiteMetaDataEnumElement();
            result.CloneDataFrom(this, options);
            return result;
        }
        public override void WriteData(BinaryWriter writer)
        {
            base.WriteData(writer);
        }
        public override void ReadData(BinaryReader reader)
        {
            base.ReadData(reader);
        }

        #region IEnumElement Members

        /// <summary>
        /// Always null, so no explicit value expression is ever exposed for the enum member.
        /// </summary>
        public IExpression ValueExpression
        {
            get { return null; }
        }
        #endregion
        public override LanguageElementType ElementType
        {
            get { return LanguageElementType.EnumElement; }
        }

        public override int ImageIndex
        {
            get { return 15; }
        }


    }
    /// <summary>
    /// Event member that owns up to three optional children: the type reference and the add and
    /// remove methods.
    /// </summary>
    [Serializable]
    class LiteMetaDataEventElement : LiteMetaDataMemberElement,
                              IEventElement
    {
        /// <summary>
        /// All three fields are assigned only through SetType, SetAddMethod and SetRemoveMethod, so
        /// any child stored here has its parent pointed back at this event.
        /// </summary>
        ITypeReferenceExpression _Type;
        LiteMetaDataMethodElement _AddMethod;
        LiteMetaDataMethodElement _RemoveMethod;
        public LiteMetaDataEventElement()
            : base()
        {
        }

        /// <summary>
        /// Goes through SetType rather than assigning the field, so a type reference passed here is
        /// reparented to the new event.
        /// </summary>
        public LiteMetaDataEventElement(string name, ITypeReferenceExpression type)
            : base(name)
        {
            SetType(type);
        }

        /// <summary>
        /// A null source leaves the target untouched. For an event source, the base data is copied
        /// first and then each non-null child of the source is cloned and attached. A child that is
        /// null in the source leaves the copy's slot null.
        /// </summary>
        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
        {
            if (source == null)
                return;
            base.CloneDataFrom(source, options);
            if (!(source is LiteMetaDataEventElement))
                return;

            LiteMetaDataEventElement theOriginal = (LiteMetaDataEventElement)source;

            // The type is cloned with the caller's options; if the clone is not an
            // ITypeReferenceExpression, the as cast yields null and the copy's type stays unset.
            if (theOriginal._Type != null)
                SetType(theOriginal._Type.Clone(options) as ITypeReferenceExpression);

            // The add and remove methods are cloned with the parameterless Clone and attached
            // through the setters, which makes the copy their parent instead of the original
            // event.
            LiteMetaDataMethodElement clonedMethod = null;
            if (theOriginal._AddMethod != null)
            {
                clonedMethod = theOriginal._AddMethod.Clone() as LiteMetaDataMethodElement;
                SetAddMethod(clonedMethod);
            }

            if (theOriginal._RemoveMethod != null)
            {
                clonedMethod = theOriginal._RemoveMethod.Clone() as LiteMetaDataMethodElement;
                SetRemoveMethod(clonedMethod);
            }
        }
        /// <summary>
        /// Matches by reference only, because the object casts bypass any overloaded equality
        /// operator. The slots are checked in the order type, add, remove, and only the first match
        /// is replaced. When newElement is not of the slot's type, the as cast stores null, so that
        /// slot is cleared. An element that matches none of them is passed to the base.
        /// </summary>
        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
        {
            if ((object)_Type == (object)oldElement)
            {
                SetType((object)newElement as ITypeReferenceExpression);
                return;
            }
            if ((object)_AddMethod == (object)oldElement)
            {
                SetAddMethod(newElement as LiteMetaDataMethodElement);
                return;
            }
            if ((object)_RemoveMethod == (object)oldElement)
            {
                SetRemoveMethod(newElement as LiteMetaDataMethodElement);
                return;
            }
            base.ReplaceChild(oldElement, newElement);
        }
        /// <summary>
        /// Passing null clears the slot without touching the previous child, which keeps whatever
        /// parent it already had.
        /// </summary>
        protected void SetAddMethod(LiteMetaDataMethodElement method)
        {
            _AddMethod = method;
            if (_AddMethod != null)
                _AddMethod.SetParent(this);
        }
        protected void SetRemoveMethod(LiteMetaDataMethodElement method)
        {
            _RemoveMethod = method;
            if (_RemoveMethod != null)
                _RemoveMethod.SetParent(this);
        }
        /// <summary>
        /// Only a type that implements IElementModifier is reparented; null and other
        /// implementations are stored as given, with no parent link set.
        /// </summary>
        protected void SetType(ITypeReferenceExpression type)
        {
            _Type = type;
            IElementModifier modifier = _Type as IElementModifier;
            if (modifier != null)
                modifier.SetParent(this);
        }
        /// <summary>
        /// Visits the base content first, then type, add method and remove method, the same order
        /// GetAllChildren yields them.
        /// </summary>
        protected override void Accept(IElementVisitor visitor)
        {
            base.Accept(visitor);
            if (_Type != null)
                visitor.Visit(_Type);
            if (_AddMethod != null)
                visitor.Visit(_AddMethod);
            if (_RemoveMethod != null)
                visitor.Visit(_RemoveMethod);
        }
        IEnumerable<IElement> GetBaseAllChildren()
        {
            return base.GetAllChildren();
        }
        /// <summary>
        /// The base children come first, then each non-null child in the order type, add method,
        /// remove method; null slots are skipped, so the count varies from zero to three extra.
        /// </summary>
        protected override IEnumerable<IElement> GetAllChildren()
        {
            foreach (IElement child in GetBaseAllChildren())
                yield return child;
            if (_Type != null)
                yield return _Type;
            if (_AddMethod != null)
                yield return _AddMethod;
            if (_RemoveMethod != null)
                yield return _RemoveMethod;
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options)
        {
            LiteMetaDataEventElement result = new LiteMetaDataEventElement();
            result.CloneDataFrom(this, options);
            return result;
        }
        /// <summary>
        /// Writes the three children in the fixed order type, add method, remove method, and
        /// ReadData reads them back in that order. _Type must be null or a LiteMetaDataElement, or
        /// the explicit cast throws InvalidCastException.
        /// </summary>
        public override void WriteData(BinaryWriter writer)
        {
            base.WriteData(writer);
            Write(writer, (LiteMetaDataElement)_Type);
            Write(writer, _AddMethod);
            Write(writer, _RemoveMethod);
        }
        /// <summary>
        /// Restores through the public setters, so each child read back is reparented to this
        /// event; each cast goes through object first, and a null entry casts to null.
        /// </summary>
        public override void ReadData(BinaryReader reader)
        {
            base.ReadData(reader);
            Type = (ITypeReferenceExpression)(object)Read(reader);
            AddMethod = (LiteMetaDataMethodElement)(object)Read(reader);
            RemoveMethod = (LiteMetaDataMethodElement)(object)Read(reader);
        }

        #region IEventElement Members

        public ITypeReferenceExpression Type
        {
            get { return _Type; }
            set { SetType(value); }
        }
        /// <summary>
        /// Always the shared empty parameter collection, so an event never reports parameters.
        /// </summary>
        public IParameterElementCollection Parameters
        {
            get { return EmptyLiteElements.EmptyIParameterElementCollection; }
        }

        /// <summary>
        /// The setter stores the value only if it is a LiteMetaDataMethodElement; any other
        /// IMethodElement becomes null through the as cast.
        /// </summary>
        public IMethodElement AddMethod
        {
            get { return _AddMethod; }
            set { SetAddMethod(value as LiteMetaDataMethodElement); }
        }

        public IMethodElement RemoveMethod
        {
            get { return _RemoveMethod; }
            set { SetRemoveMethod(value as LiteMetaDataMethodElement); }
        }

        /// <summary>
        /// Always null; only add and remove methods are held, so there is no raise method to
        /// return.
        /// </summary>
        public IMethodElement RaiseMethod
        {
            get { return null; }
        }

        public IExpression Initializer
        {
            get { return null; }
        }
        #endregion

        public override LanguageElementType ElementType
        {
            get { return LanguageElementType.EventElement; }
        }

        public override int ImageIndex
        {
            get { return 17; }
        }

        /// <summary>
        /// Always the shared empty collection, so this event never reports implicit elements.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public IElementCollection ImplicitElements
        {
            get { return IElementCollection.Empty; }
        }
    }

    /// <summary>
    /// Method element with MethodType Function that also owns one optional child, the type
    /// reference exposed through Type.
    /// </summary>
    [Serializable]
    class LiteMetaDataFunctionElement : LiteMetaDataMethodElement
    {
        ITypeReferenceExpression _Type;
        public LiteMetaDataFunctionElement()
            : base()
        {
        }

        public LiteMetaDataFunctionElement(string name, ITypeReferenceExpression type)
            : base(name)
        {
            SetType(type);
        }
        /// <summary>
        /// Only the type slot is handled here, compared by reference; a replacement that is not an
        /// ITypeReferenceExpression clears the slot, and any other old element goes to the base.
        /// </summary>
        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
        {
            if ((object)_Type == (object)oldElement)
            {
                SetType((object)newElement as ITypeReferenceExpression);
                return;
            }
            base.ReplaceChild(oldElement, newElement);
        }
        /// <summary>
        /// Reparents only an IElementModifier, the same rule the event element applies to its type.
        /// </summary>
        protected void SetType(ITypeReferenceExpression type)
        {
            _Type = type;
            IElementModifier modifier = _Type as IElementModifier;
            if (modifier != null)
                modifier.SetParent(this);
        }
        protected override void Accept(IElementVisitor visitor)
        {
            base.Accept(visitor);
            if (_Type != null)
                visitor.Visit(_Type);
        }
        IEnumerable<IElement> GetBaseAllChildren()
        {
            return base.GetAllChildren();
        }
        /// <summary>
        /// Yields the base children and then the type, if set, in the same order Accept visits
        /// them.
        /// </summary>
        protected override IEnumerable<IElement> GetAllChildren()
        {
            foreach (IElement child in GetBaseAllChildren())
                yield return child;
            if (_Type != null)
                yield return _Type;
        }
        /// <summary>
        /// The base data is copied first. For a function source, the type is then cloned with the
        /// given options and reparented to the copy; a null source type leaves the copy's type
        /// unset.
        /// </summary>
        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
        {
            if (source == null)
                return;
            base.CloneDataFrom(source, options);
            if (!(source is LiteMetaDataFunctionElement))
                return;

            LiteMetaDataFunctionElement theOriginal = (LiteMetaDataFunctionElement)source;
            if (theOriginal._Type != null)
                SetType(theOriginal._Type.Clone(options) as ITypeReferenceExpression);
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options)
        {
            LiteMetaDataFunctionElement result = new LiteMetaDataFunctionElement();
            result.CloneDataFrom(this, options);
            return result;
        }
        /// <summary>
        /// Appends the type after the base data; it must be null or a LiteMetaDataElement, or the
        /// cast throws. ReadData reads it back at that same position.
        /// </summary>
        public override void WriteData(BinaryWriter writer)
        {
            base.WriteData(writer);
            Write(writer, (LiteMetaDataElement)_Type);
        }
        public override void ReadData(BinaryReader reader)
        {
            base.ReadData(reader);
            Type = (ITypeReferenceExpression)(object)Read(reader);
        }

        #region IFunctionElement Members

        /// <summary>
        /// Overrides the base Type so reads and writes go to this class's own field and setter,
        /// which reparents the value.
        /// </summary>
        public override ITypeReferenceExpression Type
        {
            get { return _Type; }
            set { SetType(value); }
        }

        #endregion

        #region IMethodElement Members

        public override MethodTypeEnum MethodType
        {
            get { return ZenmeRixParser.MethodTypeEnum.Function; }
        }
        #endregion
    }
    /// <summary>
    /// Function element that also implements IMethodPrototypeElement and passes its name and type
    /// straight to the function element constructor.
    /// </summary>
    [Serializable]
    class LiteMetaDataFunctionPrototype : LiteMetaDataFunctionElement,
                                       IMethodPrototypeElement
    {
        public LiteMetaDataFunctionPrototype()
            : base()
        {
        }
        public LiteMetaDataFunctionPrototype(string name, ITypeReferenceExpression type)
            : base(name, type)
        {
        }
        /// <summary>
        /// Overridden so a clone keeps the prototype runtime type and its copied type reference.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options)
        {
            LiteMetaDataFunctionPrototype result = new LiteMetaDataFunctionPrototype();
            result.CloneDataFrom(this, options);
            return result;
        }
        public override LanguageElementType ElementType
        {
            get { return LanguageElementType.ConstructorPrototype; }
        }

    }

}
