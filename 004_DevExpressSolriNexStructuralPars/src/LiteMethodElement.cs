/*
 * Abstract base for method elements. It holds parameters, type parameters and handles-clause
 * expressions in lists created on first write, plus an implicit variable, an extension-method
 * state, a weak link to a generic template, two separate flag stores and library and alias
 * strings. Adders and setters route elements through LiteElementHelper with this method as owner,
 * while the public collection getters return shared empty collections instead of allocating.
 * Cloning, visiting, child replacement and binary serialization walk the same members, and
 * ReadData must consume them in the exact order WriteData writes them.
 */
using System;
using System.IO;
using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
    [Serializable]
    abstract class LiteMethodElement : LiteMemberElement, IMethodElement, IWithParametersModifier {
		#region Fields
        /// <summary>
        /// These three lists are created lazily by the private properties further down; null means
        /// nothing was ever added.
        /// </summary>
        LiteParameterElementCollection _ParametersList;
        LiteTypeParameterCollection _TypeParametersList;
        LiteExpressionCollection _HandlesExpressionsList;
        /// <summary>
        /// Held weakly: once the template has been collected, IsActivatedGeneric turns false and
        /// GenericTemplate returns null.
        /// </summary>
        WeakReference _GenericTemplate;
        IBaseVariable _ImplicitVariable;
        /// <summary>
        /// The default value NotAssigned defers the answer to Method.CheckExtensionMethod, while
        /// the two explicit values short-circuit it.
        /// </summary>
        ExtensionType _ExtensionType;
        /// <summary>
        /// Bit 0 backs IsMemberFunctionConst and bit 1 backs IsExplicitInterfaceMember; the value
        /// is serialized as two bytes.
        /// </summary>
        ushort _Flags;
        string _Lib, _Alias;
        /// <summary>
        /// Holds the class-operator and cast flags, kept apart from _Flags and cast to a single
        /// byte when written.
        /// </summary>
        MethodFlags _MethodFlags;
        #endregion
		#region Constructors
        protected LiteMethodElement() {
        }
        public LiteMethodElement(string name)
            : base(name) {
        }
        #endregion

        #region Implementation of IWithParametersModifier members
        /// <summary>
        /// A parameter that is not a LiteParameterElement casts to null, which AddParameter and
        /// InsertParameter then ignore.
        /// </summary>
        void IWithParametersModifier.AddParameter(IParameterElement parameter) {
            AddParameter(parameter as LiteParameterElement);
        }
        void IWithParametersModifier.RemoveParameter(IParameterElement parameter) {
            RemoveParameter(parameter as LiteParameterElement);
        }
        void IWithParametersModifier.InsertParameter(int index, IParameterElement parameter) {
            InsertParameter(index, parameter as LiteParameterElement);
        }
        #endregion

        #region Additional IWithParameters members
        /// <summary>
        /// Going through ParametersList creates the list on demand; the helper receives this method
        /// as the owner of the new element.
        /// </summary>
        public void AddParameter(LiteParameterElement parameter) {
            if (parameter == null)
                return;
            LiteElementHelper.AddElement(this, ParametersList, parameter);
        }
        public void AddParameters(LiteParameterElementCollection parameters) {
            if (parameters == null)
                return;
            LiteElementHelper.AddElements(this, ParametersList, parameters);
        }
        /// <summary>
        /// Clearing goes through ParametersList, so it allocates an empty list even when none
        /// existed; a null argument leaves the list empty.
        /// </summary>
        public void SetParameters(LiteParameterElementCollection parameters) {
            ParametersList.Clear();
            AddParameters(parameters);
        }
        /// <summary>
        /// Uses the raw field, so removing from a method that never had parameters does not create
        /// a list.
        /// </summary>
        public void RemoveParameter(LiteParameterElement parameter) {
            LiteElementHelper.RemoveElement(_ParametersList, parameter);
        }
        public void InsertParameter(int index, LiteParameterElement parameter) {
            if (parameter == null)
                return;
            LiteElementHelper.InsertElement(this, ParametersList, index, parameter);
        }
        #region GenericElement members
        public void AddTypeParameter(LiteTypeParameterElement typeParameter) {
            if (typeParameter == null)
                return;
            LiteElementHelper.AddElement(this, TypeParametersList, typeParameter);
        }
        public void AddTypeParameters(LiteTypeParameterCollection typeParameters) {
            if (typeParameters == null)
                return;
            LiteElementHelper.AddElements(this, TypeParametersList, typeParameters);
        }
        /// <summary>
        /// Same pattern as SetParameters: clear the lazily created list, then add, with null
        /// leaving it empty.
        /// </summary>
        public void SetTypeParameters(LiteTypeParameterCollection typeParameters){
            TypeParametersList.Clear();
            AddTypeParameters(typeParameters);
        }
        public void RemoveTypeParameter(LiteTypeParameterElement typeParameter) {
            LiteElementHelper.RemoveElement(_TypeParametersList, typeParameter);
        }
        #endregion
        #region HandlesClause
        public void AddHandlesExpression(LiteExpression expr) {
            if (expr == null)
                return;
            LiteElementHelper.AddElement(this, HandlesExpressionsList, expr);
        }
        public void AddHandlesExpressions(LiteExpressionCollection expressions) {
            if (expressions == null)
                return;
            LiteElementHelper.AddElements(this, HandlesExpressionsList, expressions);
        }
        /// <summary>
        /// Same pattern as SetParameters: clear the lazily created list, then add, with null
        /// leaving it empty.
        /// </summary>
        public void SetHandlesExpressions(LiteExpressionCollection expressions) {
            HandlesExpressionsList.Clear();
            AddHandlesExpressions(expressions);
        }
        #endregion
        #region ImplementsClause
        /// <summary>
        /// Implements expressions are not kept in a list of this class; they are handed to the
        /// inherited AddImplements.
        /// </summary>
        public void AddImplementsExpression(LiteExpression expr) {
            if (expr == null)
                return;
            AddImplements(expr);
        }
        public void AddImplementsExpressions(LiteExpressionCollection expressions) {
            if (expressions == null)
                return;
            AddImplements(expressions);
        }
        public void AddImplementsExpressions(LiteExpression[] expressions) {
            if (expressions == null)
                return;
            AddImplements(expressions);
        }
        /// <summary>
        /// Unlike the other setters, this one has no null check and passes the argument straight to
        /// SetImplements.
        /// </summary>
        public void SetImplementsExpressions(LiteExpressionCollection expressions) {
            SetImplements(expressions);
        }
        #endregion
        public void RemoveTypeParameter(LiteExpression expression) {
            LiteElementHelper.RemoveElement(_TypeParametersList, expression);
        }
        /// <summary>
        /// Checks the owned lists in a fixed order: parameters, type parameters, handles
        /// expressions. It then compares the implicit variable by reference, and every other
        /// element goes to the base. Replacing the implicit variable goes through the property, so
        /// the new value is parented to this method.
        /// </summary>
        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
            if (LiteElementHelper.Contains(_ParametersList, oldElement))
                LiteElementHelper.Replace(_ParametersList, oldElement, newElement);
            else if (LiteElementHelper.Contains(_TypeParametersList, oldElement))
                LiteElementHelper.Replace(_TypeParametersList, oldElement, newElement);
            else if (LiteElementHelper.Contains(_HandlesExpressionsList, oldElement))
                LiteElementHelper.Replace(_HandlesExpressionsList, oldElement, newElement);
            else if (object.ReferenceEquals(_ImplicitVariable, oldElement))
                ImplicitVariable = newElement as IBaseVariable;
            else
                base.ReplaceChild(oldElement, newElement);
        }
        #endregion
        /// <summary>
        /// Only a variable that also implements IElementModifier gets its parent set; any other
        /// variable is stored without a parent link.
        /// </summary>
        protected void SetImplicitVariable(IBaseVariable value) {
            _ImplicitVariable = value;
            if (_ImplicitVariable != null && _ImplicitVariable is IElementModifier)
                ((IElementModifier)_ImplicitVariable).SetParent(this);
        }
        #region IExtensionMethodEnabled
        /// <summary>
        /// Either call fixes the state explicitly, so later checks no longer consult the resolver;
        /// nothing here returns the state to NotAssigned.
        /// </summary>
        public void SetExtension(bool value) {
            if (value)
                _ExtensionType = ExtensionType.IsExtensionMethod;
            else
                _ExtensionType = ExtensionType.NotExtensionMethod;
        }
        public bool IsExtensionMethod() {
            return IsExtensionMethod(null);
        }
        /// <summary>
        /// Constructors and destructors are never extension methods, whatever the stored state.
        /// Otherwise an explicit state wins, and NotAssigned is resolved by
        /// Method.CheckExtensionMethod. The parameterless overload passes a null resolver.
        /// </summary>
        public bool IsExtensionMethod(ISourceTreeResolver resolver) {
            if (IsConstructor || IsDestructor)
                return false;
            switch (_ExtensionType) {
                case ExtensionType.IsExtensionMethod:
                    return true;
                case ExtensionType.NotExtensionMethod:
                    return false;
                case ExtensionType.NotAssigned:
                default:
                    return Method.CheckExtensionMethod(resolver, this);
            }
        }
        #endregion
        /// <summary>
        /// Example: "Main" or "MAIN" lowers to "main" and returns true. "_tmain" counts only when
        /// the element is in C++ code, and that comparison is case-sensitive. A null or empty name
        /// returns false.
        /// </summary>
        public bool IsMainProcedure() {
            if (string.IsNullOrEmpty(Name))
                return false;
            else if (ParserServices.IsInCPlusPlus(this) && Name == "_tmain")
                return true;
            else if (Name.ToLower() == "main")
                return true;
            else
                return false;
        }
        public bool IsInitializeComponent() {
            return SourceModelUtils.IsInitializeComponent(this);
        }
        public bool IsWebMethod {
            get { return SourceModelUtils.IsWebMethod(this); }
        }

        #region Protected members
        /// <summary>
        /// Visits parameters, then type parameters, then handles expressions, skipping lists that
        /// were never created; this method does not visit the implicit variable.
        /// </summary>
        protected override void Accept(IElementVisitor visitor) {
            base.Accept(visitor);

            if (_ParametersList != null)
                LiteModelUtils.VisitNodeList(_ParametersList, visitor);
            if (_TypeParametersList != null)
                LiteModelUtils.VisitNodeList(_TypeParametersList, visitor);
            if (_HandlesExpressionsList != null)
                LiteModelUtils.VisitNodeList(_HandlesExpressionsList, visitor);
        }
        /// <summary>
        /// Yields type parameters before parameters, the reverse of the order Accept uses, and
        /// leaves out the implicit variable.
        /// </summary>
        protected override IEnumerable<IElement> GetDescendantChildrenOverride() {
            if (_TypeParametersList != null)
                foreach (IElement element in _TypeParametersList)
                    yield return element;
            if (_ParametersList != null)
                foreach (IElement element in _ParametersList)
                    yield return element;
            if (_HandlesExpressionsList != null)
                foreach (IElement element in _HandlesExpressionsList)
                    yield return element;
        }
        /// <summary>
        /// Needs every bit of the mask, so a combined mask is true only when all of its bits are
        /// set.
        /// </summary>
        private bool FlagIsSet(MethodFlags flag) {
            return (_MethodFlags & flag) == flag;
        }
        /// <summary>
        /// Example: setting ImplicitCast to true ORs its bit in, and false clears only that bit
        /// while the other flags stay as they were.
        /// </summary>
        private void SetFlagValue(MethodFlags flag, bool value) {
            _MethodFlags = value
                ? _MethodFlags | flag
                : _MethodFlags & ~flag;
        }
        /// <summary>
        /// Scalar state is copied directly. Each list present in the source is replaced by a
        /// DeepClone made with the same options and then passed to SetParent. A list the source
        /// lacks leaves this element's own field unchanged.
        /// </summary>
        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
            if (source == null)
                return;

            base.CloneDataFrom(source, options);

            if (!(source is LiteMethodElement))
                return;
            LiteMethodElement sourceMember = (LiteMethodElement)source;

            // The template link is recorded only when the option asks for it. The GenericTemplate
            // setter keeps an already recorded template instead of replacing it.
            if (options.KeepAccessSpecifierTemplate)
                GenericTemplate = sourceMember;

            _ExtensionType = sourceMember._ExtensionType;
            _Flags = sourceMember._Flags;
            _Lib = sourceMember._Lib;
            _Alias = sourceMember._Alias;
            _MethodFlags = sourceMember._MethodFlags;

            if (sourceMember._ParametersList != null) {
                _ParametersList = sourceMember._ParametersList.DeepClone(options) as LiteParameterElementCollection;
                SetParent(_ParametersList);
            }
            if (sourceMember._TypeParametersList != null) {
                _TypeParametersList = sourceMember._TypeParametersList.DeepClone(options) as LiteTypeParameterCollection;
                SetParent(_TypeParametersList);
            }
            if (sourceMember._HandlesExpressionsList != null) {
                _HandlesExpressionsList = sourceMember._HandlesExpressionsList.DeepClone(options) as LiteExpressionCollection;
                SetParent(_HandlesExpressionsList);
            }
            // The cloned implicit variable is assigned through SetImplicitVariable, so it is
            // re-parented to the clone.
            if (sourceMember._ImplicitVariable != null)
                SetImplicitVariable(sourceMember._ImplicitVariable.Clone(options) as IBaseVariable);
        }
        #endregion
        #region Private members
        /// <summary>
        /// These accessors create their list on first use and serve the write paths; read paths use
        /// the raw fields or the public getters so that they do not allocate.
        /// </summary>
        LiteParameterElementCollection ParametersList {
            get {
                if (_ParametersList == null)
                    _ParametersList = new LiteParameterElementCollection();
                return _ParametersList;
            }
        }
        LiteTypeParameterCollection TypeParametersList {
            get {
                if (_TypeParametersList == null)
                    _TypeParametersList = new LiteTypeParameterCollection();
                return _TypeParametersList;
            }
        }
        LiteExpressionCollection HandlesExpressionsList {
            get {
                if (_HandlesExpressionsList == null)
                    _HandlesExpressionsList = new LiteExpressionCollection();
                return _HandlesExpressionsList;
            }
        }
        #endregion
        #region ISerializable members
        /// <summary>
        /// The order must match WriteData exactly: the three lists, extension state, flag bits,
        /// Lib, Alias, method flags and finally the implicit variable.
        /// </summary>
        public override void ReadData(BinaryReader reader) {
            base.ReadData(reader);
            ReadElements(ref _ParametersList, reader, FirstFile as SourceFile);
            ReadElements(ref _TypeParametersList, reader, FirstFile as SourceFile);
            ReadElements(ref _HandlesExpressionsList, reader, FirstFile as SourceFile);
            _ExtensionType = (ExtensionType)reader.ReadByte();
            _Flags = reader.ReadUInt16(); 
            _Lib = reader.ReadString();
            _Alias = reader.ReadString();
            _MethodFlags = (MethodFlags)reader.ReadByte();

            // A read element that is not an IBaseVariable casts to null and leaves the method
            // without an implicit variable.
            SetImplicitVariable(Read(reader, FirstFile as SourceFile) as IBaseVariable);
        }

        /// <summary>
        /// _Lib and _Alias go through the writer's Write(string): the cache's LiteDataWriter keeps
        /// a null string as index -1, which reads back as null.
        /// </summary>
        public override void WriteData(BinaryWriter writer) {
            base.WriteData(writer);
            Write(writer, _ParametersList);
            Write(writer, _TypeParametersList);
            Write(writer, _HandlesExpressionsList);
            writer.Write((byte)_ExtensionType);
            writer.Write(_Flags);
            writer.Write(_Lib);
            writer.Write(_Alias);
            writer.Write((byte)_MethodFlags);
            // A variable that is not a LiteElement casts to null here.
            Write(writer, _ImplicitVariable as LiteElement);
        }
        #endregion

        #region IMethodElement members
        public virtual ITypeReferenceExpression Type {
            get {
                return null;
            }
        }
        /// <summary>
        /// The getter returns the shared empty collection when no list exists. The setter clears
        /// and refills the list, so a collection of another type casts to null and leaves it empty.
        /// </summary>
        public IParameterElementCollection Parameters {
            get {
                if (_ParametersList == null)
                    return EmptyLiteElements.EmptyIParameterElementCollection;
                return _ParametersList;
            }
            set {
                SetParameters(value as LiteParameterElementCollection);
            }
        }
        public bool HasImplicitVariable {
            get { return ImplicitVariable != null; }
        }
        public string Lib {
            get {
                return _Lib;
            }
            set { 
                _Lib = value;
            }
        }
        public string Alias {
            get {
                return _Alias;
            }
            set {
                _Alias = value;
            }
        }
        public IBaseVariable ImplicitVariable {
            get {
                return _ImplicitVariable;
            }
            set {
                SetImplicitVariable(value);
            }
        }
        public ITypeParameterCollection TypeParameters {
            get {
                if (_TypeParametersList == null)
                    return EmptyLiteElements.EmptyITypeParameterCollection;
                return _TypeParametersList;
            }
            set {
                SetTypeParameters(value as LiteTypeParameterCollection);
            }
        }
        public IExpressionCollection HandlesExpressions {
            get { 
                if (_HandlesExpressionsList == null)
                    return EmptyLiteElements.EmptyIExpressionCollection;
                return _HandlesExpressionsList;
            }
            set { 
                SetHandlesExpressions(value as LiteExpressionCollection);
            }
        }
        public IExpressionCollection ImplementsExpressions {
            get {
                return Implements;
            }
            set {
                SetImplements(value as LiteExpressionCollection);
            }
        }
        /// <summary>
        /// Reading this property creates the type-parameter list if it is absent; it returns true
        /// only with at least one type parameter.
        /// </summary>
        public bool IsGeneric {
            get {
                return (TypeParametersList != null && TypeParametersList.Count > 0);
            }
        }
        public override LanguageElementType ElementType {
            get {
                return LanguageElementType.Method;
            }
        }
        public override int ImageIndex {
            get { return 30; }
        }
        public virtual bool IsConstructor {
            get { return false; }
        }
        public virtual bool IsDestructor {
            get { return false; }
        }
        public virtual bool IsTypeInitializer {
            get { return false; }
        }
        /// <summary>
        /// True only while a template link was recorded and its target has not been
        /// garbage-collected.
        /// </summary>
        public virtual bool IsActivatedGeneric {
            get {
                return (_GenericTemplate != null && _GenericTemplate.IsAlive);
            }
        }
        /// <summary>
        /// Bit 0 of _Flags, which is separate from the MethodFlags byte.
        /// </summary>
        public bool IsMemberFunctionConst {
            get { return LiteElementHelper.BitIsSet(_Flags, 0); }
            set { LiteElementHelper.ChangeBit(ref _Flags, 0, value); }
        }
        public override bool IsExplicitInterfaceMember {
            get { return LiteElementHelper.BitIsSet(_Flags, 1); }
            set { LiteElementHelper.ChangeBit(ref _Flags, 1, value); }
        }
        public virtual MethodTypeEnum MethodType {
            get { return MethodTypeEnum.None; }
        }
        /// <summary>
        /// The getter casts the target, so a target that is not an IGenericElement reads as null.
        /// Setting null clears the link. A non-null value is stored only when no link exists yet,
        /// so a second assignment is ignored.
        /// </summary>
        public virtual IGenericElement GenericTemplate {
            get {
                if (IsActivatedGeneric)
                    return _GenericTemplate.Target as IGenericElement;
                return null;
            }
            set {
                if (value == null) {
                    _GenericTemplate = null;
                    return;
                }
                if (_GenericTemplate == null)
                    _GenericTemplate = new WeakReference(value);
            }
        }
        public bool IsClassOperator {
            get { return FlagIsSet(MethodFlags.ClassOperator); }
            set { SetFlagValue(MethodFlags.ClassOperator, value); }
        }
        public bool IsImplicitCast {
            get { return FlagIsSet(MethodFlags.ImplicitCast); }
            set { SetFlagValue(MethodFlags.ImplicitCast, value); }
        }
        public bool IsExplicitCast {
            get { return FlagIsSet(MethodFlags.ExplicitCast); }
            set { SetFlagValue(MethodFlags.ExplicitCast, value); }
        }
        #endregion
        #region Flags
        /// <summary>
        /// Written as a byte during serialization, so reordering these members would change how
        /// previously written data reads back.
        /// </summary>
        enum ExtensionType {
            NotAssigned,
            IsExtensionMethod,
            NotExtensionMethod
        }
        #endregion
    }
}
