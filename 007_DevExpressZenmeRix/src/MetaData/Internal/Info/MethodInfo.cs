/*
 * Wraps one method definition row from the metadata tables and exposes it as a method description
 * whose parts are each parsed on first access and cached in fields: signature, parameters, linked
 * properties and events, and, when the scope allows it, local variables, IL instructions and
 * exception handlers. Both constructors point the row's ParentInfo back at this object, so the row
 * can reach its wrapper. Flag queries such as IsStatic or IsVirtual decode the row's method
 * attributes on every call instead of caching. The factory New picks a subclass from the runtime's
 * major version: MethodInfo1 answers every generic query with false or empty, while MethodInfo2
 * loads the method's own generic parameters and shows them in display text.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Text;
using DevExpress.ZenmeRix.MetaData.Signatures;
using DevExpress.ZenmeRix.MetaData.Interop;
using DevExpress.ZenmeRix.MetaData.Internal.Rows;
using DevExpress.ZenmeRix.MetaData.Internal.Signatures;

namespace DevExpress.ZenmeRix.MetaData.Internal.Info
{
    internal abstract class MethodInfo : MemberInfo, IMethodInfo
    {
        #region Members
        #region Constants
        /// <summary>
        /// The top byte of a metadata token names its table; LoadPropertyOrEvent compares
        /// MetaDataToken.TypeFromToken against these two values to sort the row's semantics links
        /// into properties and events, and ignores tokens of any other table.
        /// </summary>
        private const uint PropertyTokenType = 0x17000000;
        private const uint EventTokenType = 0x14000000;
        #endregion Constants
        #region Readonly
        /// <summary>
        /// Both constructors write ParentInfo through this field, so a row that is missing or of
        /// the wrong type fails at construction, and a built instance always holds its row.
        /// </summary>
        private readonly MetaDataMethodDefRow m_Row;
        #endregion Readonly
        #region Caches
        private MethodSig m_Signature;
        private ParameterInfo[] m_Parameters;
        
        /// <summary>
        /// A separate flag is needed because properties and events are filled in one pass; it turns
        /// true only after both arrays exist, so a lookup that throws part way leaves it false and
        /// the next access tries again.
        /// </summary>
        private bool m_PropertyOrEventLoaded;
        private PropertyInfo[] m_Properties;
        private EventInfo[] m_Events;
        /// <summary>
        /// These three caches are loaded together by LoadMethodBody, and all three getters use a
        /// null _Instructions as the sign that nothing has been loaded yet.
        /// </summary>
        private List<IMetaDataSignature> _LocalVariables;
        private List<Instruction> _Instructions;
        private List<ExceptionHandlerData> _Handlers;
        #endregion Caches
        #endregion Members
        public MethodInfo(MetaDataScope scope, uint token, TypeInfo type) : base(scope, token, type)
        {
            m_Row = (MetaDataMethodDefRow)Scope.FindRowByToken(Token);
            m_Row.ParentInfo = this;
        }
        public MethodInfo(MetaDataScope scope, MetaDataTableRow row, TypeInfo type) : base(scope, row, type)
        {
            m_Row = (MetaDataMethodDefRow)row;
            m_Row.ParentInfo = this;
        }
        protected override List<uint> GetCustomAttributes()
        {
            return m_Row.CustomAttributes;
        }
        #region Private (Methods)
        /// <summary>
        /// Builds one ParameterInfo per parameter in the parsed signature, then attaches Param
        /// table tokens. The signature sets the count and order; Param rows only add tokens to
        /// entries that already exist.
        /// </summary>
        private void LoadParameters()
        {
            IParameterSignature[] parameters = this.Signature.Parameters;
            int length = parameters.Length;
            m_Parameters = new ParameterInfo[length];
            for (int i = 0; i < length; i++)
            {
                m_Parameters[i] = new ParameterInfo(this.Scope, this, parameters[i]);
            }
            uint[] uTokens = m_Row.Parameters;
            for (int i = 0; i < uTokens.Length; i++)
            {
                MetaDataParamRow row = (MetaDataParamRow)Scope.FindRowByToken(uTokens[i]);
                // Param sequence numbers count parameters from 1, and 0 marks the return value's
                // row in ECMA-335, which is skipped here. For example, a row with Sequence 2 gives
                // its token to m_Parameters[1].
                if (row != null && row.Sequence > 0)
                    m_Parameters[row.Sequence - 1].SetParamToken(uTokens[i]);
            }
        }
        private void LoadPropertyOrEvent()
        {
            // Both lists come from a shared pool and are handed back in the finally block, so they
            // are only used for collecting; the cached results are fresh typed arrays copied out
            // by ToArray.
            ArrayList properties = MemoryHelper.RequestArrayList();
            ArrayList events = MemoryHelper.RequestArrayList();

            try
            {
                foreach (uint uToken in this.Row.EventsOrProperties)
                {
                    uint typeToken = MetaDataToken.TypeFromToken(uToken);
                    if (typeToken == PropertyTokenType)
                        properties.Add(ParentType.GetProperty(uToken));
                    else if (typeToken == EventTokenType)
                        events.Add(ParentType.GetEvent(uToken));
                }
                m_Properties = (PropertyInfo[])properties.ToArray(typeof(PropertyInfo));
                m_Events = (EventInfo[])events.ToArray(typeof(EventInfo));
                m_PropertyOrEventLoaded = true;
            }
            finally
            {
                MemoryHelper.ReleaseArrayList(events);
                MemoryHelper.ReleaseArrayList(properties);
            }
        }
        private void LoadMethodBody()
        {
            // When the scope is not set to load bodies, nothing is assigned, so all three body
            // getters return null and call back here on every access.
            if (!Scope.LoadMethodBodies)
                return;

            LoadLocalVariables();
            LoadInstructions();
            LoadExceptionHandlers();
        }
        private void LoadExceptionHandlers()
        {
            // _Handlers refers to the row's own list, so the class names filled in below are also
            // seen by anyone reading the row's ExceptionHandlers.
            _Handlers = this.m_Row.ExceptionHandlers;
            if (_Handlers == null)
                return;

            for (int i = 0; i < _Handlers.Count; i++)
            {
                ExceptionHandlerData data = _Handlers[i];
                uint token = 0;
                try
                {
                    // The field holds either a class token or a filter offset as an object; if it
                    // cannot be converted, the token becomes 0 and the clause is skipped by the
                    // check below.
                    token = Convert.ToUInt32(data.ExceptionClassTokenOrFilterOffset);
                }
                catch
                {
                    token = 0;
                }

                // Only a typed clause holds a class token; a filter clause holds an offset.
                if (token == 0 || data.Type != ExceptionHandlerType.TypedExceptionClause)
                    continue;

                // The catch class can be a type reference or a type definition; rows of any other
                // kind leave ClassName unchanged.
                MetaDataTableRow row = Scope.FindRowByToken(token);
                MetaDataTypeRefRow refRow = row as MetaDataTypeRefRow;
                if (refRow != null)
                    data.ClassName = refRow.Name;
                else
                {
                    MetaDataTypeDefRow defRow = row as MetaDataTypeDefRow;
                    if (defRow != null)
                        data.ClassName = defRow.Name;
                }
                // Writing the copy back keeps the name when ExceptionHandlerData is a value type,
                // since data is a local copy of the element in that case.
                _Handlers[i] = data;
            }
        }
        private void LoadInstructions()
        {
            // An empty list is assigned before any checks, so after one load _Instructions is
            // never null and the body getters stop reloading, even for methods with no IL bytes.
            _Instructions = new List<Instruction>();
            if (this.m_Row == null || this.m_Row.MethodBody == null || this.m_Row.MethodBody.Length == 0)
                return;

            InstructionParser parser = new InstructionParser(this.Scope, this.m_Row.MethodBody);
            _Instructions = parser.Parse();
        }
        private void LoadLocalVariables()
        {
            if (this.m_Row == null)
                return;

            // Created before the token check, so a method without a locals signature gets an empty
            // list rather than null.
            _LocalVariables = new List<IMetaDataSignature>();
            if (this.m_Row.LocalVariablesToken == 0)
                return;

            MetaDataSignatureRow row = this.Scope.FindRowByToken(this.m_Row.LocalVariablesToken) as MetaDataSignatureRow;
            if (row == null)
                return;

            SignatureParser parser = SignatureParser.New(row.Blob);
            // The parser is returned to the pool once the locals are read.
            try
            {
                // If the blob cannot be read as a locals signature, the InvalidOperationException
                // is swallowed and the list stays empty; the finally block still returns the
                // parser.
                LocalVarSig sig = parser.ReadLocalVarSig(this);
                if (sig == null || sig.Vars == null || sig.Vars.Length == 0)
                    return;

                for (int i = 0; i < sig.Vars.Length; i++)
                {
                    _LocalVariables.Add(sig.Vars[i]);
                }
            }
            catch (InvalidOperationException)
            {
            }
            finally
            {
                SignatureParser.Release(parser);
            }
        }
        private void LoadSignature()
        {
            if (m_Signature != null)
                return;

            // The parser is taken from the pool and returned only when ReadMethodSig finishes
            // normally; the parsed signature is then cached for every later access.
            SignatureParser parser = SignatureParser.New(m_Row.Blob);
            m_Signature = parser.ReadMethodSig(this);
            SignatureParser.Release(parser);
        }
        #endregion Private (Methods)
        #region Internal (Properties)
        protected MetaDataMethodDefRow Row { get { return this.m_Row; } }

        internal ParameterInfo[] Parameters
        {
            get
            {
                if (m_Parameters == null)
                    LoadParameters();
                return m_Parameters;
            }
        }

        internal MethodSig Signature
        {
            get
            {
                if (m_Signature == null)
                    LoadSignature();
                return m_Signature;
            }
        }

        #endregion Internal (Properties)
        #region Public (Methods)
        public override void BuildDisplayText(StringBuilder builder, DisplayTextOptions options)
        {
            // Display text is the plain row name followed by whatever text the signature adds;
            // MethodInfo2 replaces this for generic methods.
            builder.Append(m_Row.Name);
            ((IDisplayableItem)this.Signature).BuildDisplayText(builder, options);
        }
        #endregion Public (Methods)
        #region Public (Properties)
        #region Overrided
        public override bool IsDynamic
        {
            get
            {
                // The row's ReturnType token points to the Param row of the return value; a
                // dynamic return is found by looking for DynamicAttribute among that row's custom
                // attributes, resolved through the module.
                if (m_Row == null || m_Row.ReturnType == 0)
                    return false;

                MetaDataParamRow param = Scope.FindRowByToken(m_Row.ReturnType) as MetaDataParamRow;
                if (param == null)
                    return false;

                foreach (uint token in param.CustomAttributes)
                {
                    CustomAttributeInfo attr = this.Module.GetCustomAttribute(token);
                    if (attr != null && attr.Name == STR_SystemRuntimeCompilerServicesDynamicAttribute)
                        return true;
                }
                return false;
            }
        }
        public override string Name{get { return m_Row.Name; }}
        #endregion Overrided
        #region IMethodInfo
        public Visibility Visibility { get { return CorMethodAttr.GetVisibility(m_Row.Flags); } }
        public ITypeInfo ReturnType { get { return Signature.ReturnType.Type; } }
        IParameterInfo[] IMethodInfo.Parameters { get { return this.Parameters; } }
        public bool IsExtern { get { return CorMethodAttr.IsMdPinvokeImpl(m_Row.Flags); } }
        public bool IsStatic { get { return CorMethodAttr.IsMdStatic(m_Row.Flags); } }
        public bool IsFinal { get { return CorMethodAttr.IsMdFinal(m_Row.Flags); } }
        public bool IsVirtual { get { return CorMethodAttr.IsMdVirtual(m_Row.Flags); } }
        public bool IsNewSlot { get { return CorMethodAttr.IsMdNewSlot(m_Row.Flags); } }
        public bool IsHideBySig { get { return CorMethodAttr.IsMdHideBySig(m_Row.Flags); } }
        public bool IsAbstract { get { return CorMethodAttr.IsMdAbstract(m_Row.Flags); } }
        /// <summary>
        /// Constructor checks take both the flags and the row name, since the special-name flags
        /// alone do not tell an instance constructor from a type initializer.
        /// </summary>
        public bool IsConstructor { get { return CorMethodAttr.IsMdInstanceInitializer(m_Row.Flags, m_Row.Name); } }
        public bool IsTypeInitializer { get { return CorMethodAttr.IsMdClassConstructor(m_Row.Flags, m_Row.Name); } }

        public bool IsExtensionMethod { get { return this.IsDefined("System.Runtime.CompilerServices.ExtensionAttribute", false); } }
        public ITypeInfo ExtensionType
        {
            get
            {
                // An extension method's extended type is the declared type of its first parameter;
                // a method marked as an extension but with no parameters yields null.
                if (!this.IsExtensionMethod || this.Parameters.Length == 0)
                    return null;
                return this.Parameters[0].Type;
            }
        }
        object IMethodInfo.Token { get { return m_Row != null ? (object)this.m_Row.Token : 0; } }
        public List<IMetaDataSignature> LocalVariables
        {
            get
            {
                // Asking for locals loads instructions and handlers too, since the three are only
                // loaded together.
                if (this._Instructions == null)
                    this.LoadMethodBody();
                return this._LocalVariables;
            }
        }
        public List<Instruction> Instructions
        {
            get
            {
                if (this._Instructions == null)
                    this.LoadMethodBody();
                return this._Instructions;
            }
        }
        public List<ExceptionHandlerData> Handlers
        {
            get
            {
                if (this._Instructions == null)
                    this.LoadMethodBody();
                return this._Handlers;
            }
        }

        #endregion IMethodInfo
        public IPropertyInfo[] Properties
        {
            get
            {
                if (!m_PropertyOrEventLoaded)
                    this.LoadPropertyOrEvent();
                return m_Properties;
            }
        }
        public bool IsPropertyGetter
        {
            get
            {
                if (!m_PropertyOrEventLoaded)
                    this.LoadPropertyOrEvent();
                // A method can be linked to several properties; the semantics flags are read per
                // link from the row, and one getter link is enough for true.
                foreach (PropertyInfo property in m_Properties)
                {
                    if (CorMethodSemanticsAttr.IsMsGetter(this.Row.GetSemanticsFlags(property.Token)))
                        return true;
                }
                return false;
            }
        }
        public bool IsPropertySetter
        {
            get
            {
                if (!m_PropertyOrEventLoaded)
                    this.LoadPropertyOrEvent();
                foreach (PropertyInfo property in m_Properties)
                {
                    if (CorMethodSemanticsAttr.IsMsSetter(this.Row.GetSemanticsFlags(property.Token)))
                        return true;
                }
                return false;
            }
        }
        public IEventInfo[] Events
        {
            get
            {
                if (!m_PropertyOrEventLoaded)
                    this.LoadPropertyOrEvent();
                return m_Events;
            }
        }
        public bool IsEventAddOn
        {
            get
            {
                if (!m_PropertyOrEventLoaded)
                    this.LoadPropertyOrEvent();
                // Works like the property checks: each linked event's semantics flags are read
                // from this row, and the first match returns true.
                foreach (EventInfo events in m_Events)
                {
                    if (CorMethodSemanticsAttr.IsMsAddOn(this.Row.GetSemanticsFlags(events.Token)))
                        return true;
                }
                return false;
            }
        }
        public bool IsEventRemoveOn
        {
            get
            {
                if (!m_PropertyOrEventLoaded)
                    this.LoadPropertyOrEvent();
                foreach (EventInfo events in m_Events)
                {
                    if (CorMethodSemanticsAttr.IsMsRemoveOn(this.Row.GetSemanticsFlags(events.Token)))
                        return true;
                }
                return false;
            }
        }
        public bool IsEventFire
        {
            get
            {
                if (!m_PropertyOrEventLoaded)
                    this.LoadPropertyOrEvent();
                foreach (EventInfo events in m_Events)
                {
                    if (CorMethodSemanticsAttr.IsMsFire(this.Row.GetSemanticsFlags(events.Token)))
                        return true;
                }
                return false;
            }
        }
        #region IGenericsSupporter
        public abstract bool IsGeneric { get;}
        public abstract bool IsGenericDefinition { get;}
        public abstract bool HasGenericParameters { get;}
        #endregion IGenericsSupporter
        #region IGenericsSupporter Members
        public abstract ITypeInfo[] GenericArguments { get;}
        #endregion
        #region IMethodInfo Members
        IMethodSignature IMethodInfo.Signature { get { return this.Signature; } }
        int IMethodInfo.CodeRVA { get { return (int) m_Row.CodeRVA; } }
        #endregion IMethodInfo Members
        #endregion Public (Properties)
        #region Static (Methods)
        public static MethodInfo New(MetaDataScope scope, uint token, TypeInfo type)
        {
            // Chosen from the running framework's major version, not from the metadata being read;
            // major version 1 gets the subclass with no generic support and every other version
            // gets MethodInfo2.
            switch (ScopeManager.FrameworkVersion.Major)
            {
                case 1: return new MethodInfo1(scope, token, type);
                default: return new MethodInfo2(scope, token, type);
            }
        }
        #endregion Static (Methods)
    }
    /// <summary>
    /// Used for major version 1: generic queries return false and an empty type array without
    /// reading any generic parameter metadata.
    /// </summary>
    internal class MethodInfo1 : MethodInfo
    {
        public MethodInfo1(MetaDataScope scope, uint token, TypeInfo type) : base(scope, token, type) { }
        public MethodInfo1(MetaDataScope scope, MetaDataTableRow row, TypeInfo type) : base(scope, row, type) { }
        internal override MemberInfo Clone(TypeInfo type)
        {
            return new MethodInfo2(this.Scope, (MetaDataTableRow)this.Row, type);
        }
        #region Official
        public override bool IsGeneric {get { return false; }}
        public override bool IsGenericDefinition { get { return false; } }
        public override bool HasGenericParameters { get { return false; } }
        #endregion Official
        #region IGenericsSupporter Members
        public override ITypeInfo[] GenericArguments { get { return MemoryHelper.EmptyTypeArray; } }
        #endregion
    }

    internal class MethodInfo2 : MethodInfo
    {
        #region Members
        #region Caches
        private GenericParamInfo[] m_GenericArguments;
        #endregion Caches
        #endregion Members
        public MethodInfo2(MetaDataScope scope, uint token, TypeInfo type) : base(scope, token, type) { }
        public MethodInfo2(MetaDataScope scope, MetaDataTableRow row, TypeInfo type) : base(scope, row, type) { }
        #region Private (Methods)
        #region Constructing Caches
        /// <summary>
        /// Builds one GenericParamInfo per generic parameter token on the row, in row order, so
        /// index i matches the method's i-th type parameter.
        /// </summary>
        private void LoadGenericArguments()
        {
            uint[] genericArgumentTokens = this.Row.GenericArguments;
            int length = genericArgumentTokens.Length;
            m_GenericArguments = new GenericParamInfo[length];
            for (int i = 0; i < length; i++)
            {
                m_GenericArguments[i] = new GenericParamInfo(this.Scope, genericArgumentTokens[i], Module);
            }
        }
        #endregion Constructing Caches
        #endregion Private (Methods)
        #region Clone
        internal override MemberInfo Clone(TypeInfo type)
        {
            return new MethodInfo2(this.Scope, (MetaDataTableRow)this.Row, type);
        }
        #endregion Clone
        #region Real World
        public override void BuildDisplayText(StringBuilder builder, DisplayTextOptions options)
        {
            if (IsGeneric)
            {
                string name = Name;
                // Any backtick arity suffix is cut before the type list is added, e.g. a name
                // "Map`2" with parameters T and U gives "Map<T,U>" followed by the signature text;
                // a backtick at index 0 is kept.
                int index = name.LastIndexOf('`');
                if (index > 0)
                    name = name.Substring(0, index);
                builder.Append(name);
                builder.Append('<');
                ITypeInfo[] generics = this.GenericArguments;
                int length = generics.Length;
                // The first argument is written without a separator and each later one gets a
                // leading comma, so no trailing comma appears.
                if (length > 0)
                    ((IDisplayableItem)generics[0]).BuildDisplayText(builder, options);

                if (length > 1)
                {
                    for (int i = 1; i < length; i++)
                    {
                        builder.Append(',');
                        ((IDisplayableItem)generics[i]).BuildDisplayText(builder, options);
                    }
                }
                builder.Append('>');
                ((IDisplayableItem)Signature).BuildDisplayText(builder, options);
            }
            else
                base.BuildDisplayText(builder, options);
        }
        #endregion Real World
        #region IGenericSupporter Members
        public override bool IsGeneric { get { return GenericArguments.Length > 0; } }
        /// <summary>
        /// The cached arguments are always the method's own GenericParam entries, never bound
        /// types, so any method with type parameters counts as a definition.
        /// </summary>
        public override bool IsGenericDefinition { get { return IsGeneric; ; } }
        public override bool HasGenericParameters
        {
            get
            {
                // Constructors and type initializers never report open generic parameters, even
                // inside a generic type; other methods are open if their declaring type is open or
                // any of their own generic arguments is.
                if (IsConstructor || IsTypeInitializer)
                    return false;
                if (ParentType != null && ParentType.HasGenericParameters)
                    return true;

                foreach (ITypeInfo ti in GenericArguments)
                {
                    if (ti.HasGenericParameters)
                        return true;
                }
                return false;
            }
        }
        #region IGenericsSupporter Members
        public override ITypeInfo[] GenericArguments
        {
            get
            {
                // Loaded once; a method with no generic parameters caches an empty array, which
                // makes IsGeneric false without reloading.
                if (m_GenericArguments == null)
                    LoadGenericArguments();
                return m_GenericArguments;
            }
        }
        #endregion
        #endregion IGenericSupporter Members
    }
}
