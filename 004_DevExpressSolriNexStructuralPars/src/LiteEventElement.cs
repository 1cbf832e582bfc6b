/*
 * Models an event declaration as a tree node. It owns an optional handler type, add, remove and
 * raise accessor methods, an initializer, a parameter list, implicit elements and a flags byte.
 * Each Set* helper stores a child and makes this element its parent, and the constructor, cloning,
 * child replacement, deserialization and the public setters all go through them. Accept and
 * GetAllChildren walk the children in the same order: base children, type, parameters, add,
 * remove, raise, initializer. The parameter list and implicit-element collection are created on
 * first use, and ReadData must consume fields in the exact order WriteData emits them.
 */
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser
{
    [System.Serializable]
    internal class LiteEventElement : LiteMemberElement, IEventElement, IWithParameters, IWithParametersModifier
    {
        private LiteTypeReferenceExpression _Type;
        private LiteMethodElement _AddMethod;
        private LiteMethodElement _RemoveMethod;
        private LiteMethodElement _RaiseMethod;
        private LiteExpression _Initializer;
        /// <summary>
        /// Stays null until ParametersList is read, for example by a non-null add or insert or by
        /// SetParameters. The Parameters getter returns a shared empty collection instead of
        /// creating this list.
        /// </summary>
        private LiteParameterElementCollection _ParametersList;
        /// <summary>
        /// Created lazily by the ImplicitElements getter and filled through AddImplicitElement.
        /// </summary>
        private IElementCollection _ImplicitElements;
        /// <summary>
        /// Bit 0 holds IsExplicitInterfaceMember. The byte is copied on clone and written last in
        /// the binary stream.
        /// </summary>
        private byte _Flags;

        public LiteEventElement()
        {
        }

        public LiteEventElement(string name, LiteTypeReferenceExpression type)
            : base(name)
        {
            SetType(type);
        }

        #region IWithParametersModifier Members

        /// <summary>
        /// The as casts turn any parameter that is not a LiteParameterElement into null. Add and
        /// insert then do nothing, while remove passes the null on to the helper.
        /// </summary>
        void IWithParametersModifier.AddParameter(IParameterElement parameter)
        {
            this.AddParameter(parameter as LiteParameterElement);
        }

        void IWithParametersModifier.RemoveParameter(IParameterElement parameter)
        {
            this.RemoveParameter(parameter as LiteParameterElement);
        }

        void IWithParametersModifier.InsertParameter(int index, IParameterElement parameter)
        {
            this.InsertParameter(index, parameter as LiteParameterElement);
        }
        #endregion
        /// <summary>
        /// Lazy accessor used by the add, insert and set paths so they never see a null list.
        /// Accept, GetAllChildren, RemoveParameter and ReplaceChild read _ParametersList directly
        /// instead, so they never create a list.
        /// </summary>
        private LiteParameterElementCollection ParametersList
        {
            get
            {
                if (_ParametersList == null)
                    _ParametersList = new LiteParameterElementCollection();
                return _ParametersList;
            }
        }

        protected override void Accept(IElementVisitor visitor)
        {
            base.Accept(visitor);
            if (_Type != null)
                visitor.Visit(_Type);
            // Reading the field rather than ParametersList means visiting an event without
            // parameters allocates no empty list.
            if (_ParametersList != null)
                LiteModelUtils.VisitNodeList(_ParametersList, visitor);
            if (_AddMethod != null)
                visitor.Visit(_AddMethod);
            if (_RemoveMethod != null)
                visitor.Visit(_RemoveMethod);
            if (_RaiseMethod != null)
                visitor.Visit(_RaiseMethod);
            if (_Initializer != null)
                visitor.Visit(_Initializer);
        }

        /// <summary>
        /// Gives the iterator below a way to reach the base implementation of GetAllChildren.
        /// </summary>
        private IEnumerable<IElement> GetBaseAllChildren()
        {
            return base.GetAllChildren();
        }

        protected override IEnumerable<IElement> GetAllChildren()
        {
            foreach (IElement element in GetBaseAllChildren())
                yield return element;
            if (_Type != null)
                yield return _Type;
            if (_ParametersList != null)
                foreach (IElement element in _ParametersList)
                    yield return element;
            if (_AddMethod != null)
                yield return _AddMethod;
            if (_RemoveMethod != null)
                yield return _RemoveMethod;
            if (_RaiseMethod != null)
                yield return _RaiseMethod;
            if (_Initializer != null)
                yield return _Initializer;
        }

        /// <summary>
        /// Every Set* helper follows the same rule: store the value, then, if it is not null, make
        /// this event its parent. Passing null just clears the slot.
        /// </summary>
        protected void SetAddMethod(LiteMethodElement method)
        {
            _AddMethod = method;
            if (_AddMethod != null)
                _AddMethod.SetParent(this);
        }

        protected void SetRemoveMethod(LiteMethodElement method)
        {
            _RemoveMethod = method;
            if (_RemoveMethod != null)
                _RemoveMethod.SetParent(this);
        }

        protected void SetRaiseMethod(LiteMethodElement method)
        {
            _RaiseMethod = method;
            if (_RaiseMethod != null)
                _RaiseMethod.SetParent(this);
        }

        protected void SetInitializer(LiteExpression initializer)
        {
            _Initializer = initializer;
            if (_Initializer != null)
                _Initializer.SetParent(this);
        }

        protected void SetType(LiteTypeReferenceExpression type)
        {
            _Type = type;
            if (_Type != null)
                _Type.SetParent(this);
        }

        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
        {
            if (source == null) return;
            base.CloneDataFrom(source, options);
            if (!(source is LiteEventElement))
                return;
            LiteEventElement sourceElement = (LiteEventElement)source;
            // Flags are copied first, so IsExplicitInterfaceMember survives cloning.
            _Flags = sourceElement._Flags;
            if (sourceElement._Type != null)
                this.SetType(sourceElement._Type.Clone(options) as LiteTypeReferenceExpression);
            // Reused for each of the three accessor copies below.
            LiteMethodElement methodElement = null;
            if (sourceElement._ParametersList != null)
            {
                // The whole list is deep-cloned with the caller's options, then handed to the
                // SetParent overload that takes a collection.
                _ParametersList = sourceElement._ParametersList.DeepClone(options) as LiteParameterElementCollection;
                SetParent(_ParametersList);
            }
            if (sourceElement._AddMethod != null)
            {
                methodElement = sourceElement._AddMethod.Clone() as LiteMethodElement;
                this.SetAddMethod(methodElement);
            }
            if (sourceElement._RemoveMethod != null)
            {
                methodElement = sourceElement._RemoveMethod.Clone() as LiteMethodElement;
                this.SetRemoveMethod(methodElement);
            }
            if (sourceElement._RaiseMethod != null)
            {
                methodElement = sourceElement._RaiseMethod.Clone() as LiteMethodElement;
                this.SetRaiseMethod(methodElement);
            }
            if (sourceElement._Initializer != null)
                this.SetInitializer(sourceElement._Initializer.Clone() as LiteExpression);
            // Reading ImplicitElements on the source creates the source's collection if it has
            // none. So this branch runs for every LiteEventElement source, and both source and
            // clone can end up holding a collection even when nothing was ever added.
            if (sourceElement.ImplicitElements != null)
            {
                _ImplicitElements = sourceElement.ImplicitElements.DeepClone(options);
                SetParent(_ImplicitElements);
            }
        }

        public void AddParameter(LiteParameterElement parameter)
        {
            // A null parameter is ignored before ParametersList is touched, so it never creates an
            // empty list.
            if (parameter == null) return;

            LiteElementHelper.AddElement(this, ParametersList, parameter);
        }

        public void AddParameters(LiteParameterElementCollection parameters)
        {
            if (parameters == null) return;
            LiteElementHelper.AddElements(this, ParametersList, parameters);
        }

        public void SetParameters(LiteParameterElementCollection parameters)
        {
            // Clearing goes through ParametersList, so the list exists afterwards even when
            // parameters is null. For example, SetParameters(null) on an event with two parameters
            // leaves an empty list, and Parameters then returns that list rather than the shared
            // empty collection.
            ParametersList.Clear();
            AddParameters(parameters);
        }

        public void RemoveParameter(LiteParameterElement parameter)
        {
            LiteElementHelper.RemoveElement(_ParametersList, parameter);
        }

        public void InsertParameter(int index, LiteParameterElement parameter)
        {
            if (parameter == null) return;
            LiteElementHelper.InsertElement(this, ParametersList, index, parameter);
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public void AddImplicitElement(IElement implicitElement)
        {
            // Null is ignored. Otherwise the element is added first and is re-parented only when
            // it implements IElementModifier, so other IElement kinds keep their current parent.
            if (implicitElement == null)
                return;
            ImplicitElements.Add(implicitElement);
            IElementModifier modifier = implicitElement as IElementModifier;
            if (modifier != null)
            {
                modifier.SetParent(this);
            }
        }

        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
        {
            // Checks run from the type through the parameters, accessors and initializer, and the
            // first match wins. Anything not held here goes to the base. Because newElement is
            // cast with as, a replacement of the wrong kind clears the matched slot instead of
            // failing.
            if (_Type == oldElement)
            {
                SetType(newElement as LiteTypeReferenceExpression);
                return;
            }
            if (LiteElementHelper.Contains(_ParametersList, oldElement))
            {
                LiteElementHelper.Replace(_ParametersList, oldElement, newElement);
                return;
            }
            if (_AddMethod == oldElement)
            {
                this.SetAddMethod(newElement as LiteMethodElement);
                return;
            }
            if (_RemoveMethod == oldElement)
            {
                this.SetRemoveMethod(newElement as LiteMethodElement);
                return;
            }
            if (_RaiseMethod == oldElement)
            {
                this.SetRaiseMethod(newElement as LiteMethodElement);
                return;
            }
            if (_Initializer == oldElement)
            {
                this.SetInitializer(newElement as LiteExpression);
                return;
            }
            base.ReplaceChild(oldElement, newElement);
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options)
        {
            // Creating a LiteEventElement here keeps the copy's element type; CloneDataFrom then
            // fills in all children and flags.
            LiteEventElement newElement = new LiteEventElement();
            newElement.CloneDataFrom(this, options);
            return newElement;
        }

        public override void ReadData(BinaryReader reader)
        {
            base.ReadData(reader);
            // The read order (type, add, remove, raise, initializer, parameters, implicit
            // elements, flags) must match WriteData exactly, or every later field is misread. If
            // FirstFile is not a SourceFile, the as cast passes null to each Read.
            this.SetType((LiteTypeReferenceExpression)LiteElement.Read(reader, FirstFile as SourceFile));
            this.SetAddMethod((LiteMethodElement)LiteElement.Read(reader, FirstFile as SourceFile));
            this.SetRemoveMethod((LiteMethodElement)LiteElement.Read(reader, FirstFile as SourceFile));
            this.SetRaiseMethod((LiteMethodElement)LiteElement.Read(reader, FirstFile as SourceFile));
            this.SetInitializer((LiteExpression)LiteElement.Read(reader, FirstFile as SourceFile));
            // ReadElements takes the fields by ref, so it assigns the collections directly and
            // bypasses the lazy getters.
            ReadElements(ref _ParametersList, reader, FirstFile as SourceFile);
            ReadElements(ref _ImplicitElements, reader, FirstFile as SourceFile);
            _Flags = reader.ReadByte();
        }

        public override void WriteData(BinaryWriter writer)
        {
            base.WriteData(writer);
            LiteElement.Write(writer, _Type);
            LiteElement.Write(writer, _AddMethod);
            LiteElement.Write(writer, _RemoveMethod);
            LiteElement.Write(writer, _RaiseMethod);
            LiteElement.Write(writer, _Initializer);
            LiteElement.Write(writer, _ParametersList);
            LiteElement.Write(writer, _ImplicitElements);
            // The flags byte comes last, after both collections, where ReadData expects it.
            writer.Write(_Flags);
        }

        #region IEventElement Members

        public ITypeReferenceExpression Type
        {
            get { return _Type; }
        }

        public IParameterElementCollection Parameters
        {
            // Returns a shared empty collection when no list exists, so reading Parameters never
            // allocates.
            get { return _ParametersList ?? EmptyLiteElements.EmptyIParameterElementCollection; }
            // A value that is not a LiteParameterElementCollection becomes null. That clears the
            // current parameters and adds none.
            set { this.SetParameters(value as LiteParameterElementCollection); }
        }

        /// <summary>
        /// The accessor setters go through the Set* helpers, so an assigned accessor is re-parented
        /// to this event. A value that is not a LiteMethodElement clears the accessor.
        /// </summary>
        public IMethodElement AddMethod
        {
            get { return _AddMethod; }
            set { this.SetAddMethod(value as LiteMethodElement); }
        }

        public IMethodElement RemoveMethod
        {
            get { return _RemoveMethod; }
            set { this.SetRemoveMethod(value as LiteMethodElement); }
        }

        public IMethodElement RaiseMethod
        {
            get { return _RaiseMethod; }
            set { this.SetRaiseMethod(value as LiteMethodElement); }
        }

        public IExpression Initializer
        {
            get { return _Initializer; }
            set { this.SetInitializer(value as LiteExpression); }
        }
        #endregion

        #region IMemberElement Members

        public override bool IsExplicitInterfaceMember
        {
            // Stored as bit 0 of _Flags, so it is persisted and cloned together with the flags
            // byte.
            get { return LiteElementHelper.BitIsSet(_Flags, 0); }
            set { LiteElementHelper.ChangeBit(ref _Flags, 0, value); }
        }
        #endregion

        #region IElement Members

        public override LanguageElementType ElementType
        {
            get { return LanguageElementType.Event; }
        }

        public override int ImageIndex
        {
            get { return 17; }
        }
        #endregion

        #region IElementImplicitElementSupport Members

        [EditorBrowsable(EditorBrowsableState.Never)]
        public IElementCollection ImplicitElements
        {
            get
            {
                // Created on first read, so this getter never returns null.
                if (_ImplicitElements == null)
                    _ImplicitElements = new IElementCollection();
                return _ImplicitElements;
            }
        }
        #endregion
    }
}
