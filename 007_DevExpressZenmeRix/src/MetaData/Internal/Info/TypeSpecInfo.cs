/*
 * Presents a type-specification row, whose meaning lives in a signature blob. The blob is parsed
 * into a TypeElement on first access to Signature, and almost every member then forwards to that
 * element. The base type, interfaces, fields, methods, properties and events are produced by the
 * element's Clone methods with this instance passed in, then cached. An optional owner set through
 * SetOwner supplies generic arguments. Without one, GetGenericArgument returns a placeholder type.
 * Custom attributes are always an empty array.
 */
using System;
using DevExpress.ZenmeRix.MetaData;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Configuration.Assemblies;
using DevExpress.ZenmeRix.MetaData.Conversion;
using DevExpress.ZenmeRix.MetaData.Interop;
using System.Text;
using System.Security.Permissions;
using DevExpress.ZenmeRix.MetaData.Internal.Rows;
using DevExpress.ZenmeRix.MetaData.Internal.Blobs;
using DevExpress.ZenmeRix.MetaData.Internal.Signatures;
namespace DevExpress.ZenmeRix.MetaData.Internal.Info {
	internal class TypeSpecInfo : TypeInfo  {
		/// <summary>
		/// The type-specification row whose blob holds the signature; unlike TypeRefInfo, the row
		/// is not linked back to this object.
		/// </summary>
		private MetaDataTypeSpecRow m_Row;
		/// <summary>
		/// Parsed signature; null until Signature or LoadSignature first runs.
		/// </summary>
		private TypeElement m_Signature;
		/// <summary>
		/// Optional type consulted by GetGenericArgument; it stays null unless SetOwner is called.
		/// </summary>
		private TypeInfo m_Owner;
		/// <summary>
		/// Caches filled on first access by the Clone calls on the signature, each given this
		/// instance.
		/// </summary>
		private TypeInfo m_BaseType;
		private TypeInfo[] m_Interfaces;
		private FieldInfo[] m_Fields;
		private MethodInfo[] m_Methods;
		private PropertyInfo[] m_Properties;
		private EventInfo[] m_Events;

		#region construction
		public TypeSpecInfo(MetaDataScope scope, uint token, ModuleInfo module) : base(scope, token, module) {
			m_Row = (MetaDataTypeSpecRow) this.Scope.FindRowByToken(this.Token);
		}
		/// <summary>
		/// Parses the row's blob as a type specification, passing this instance so the parsed
		/// element can refer back to it. The parser is obtained with SignatureParser.New and
		/// returned with SignatureParser.Release.
		/// </summary>
		private void LoadSignature() {
			SignatureParser parser = SignatureParser.New(m_Row.Blob);
			m_Signature = parser.ReadTypeSpec(this);
			SignatureParser.Release(parser);
		}
		/// <summary>
		/// Takes effect on the next GetGenericArgument call; members already cloned and cached are
		/// not rebuilt.
		/// </summary>
		internal void SetOwner(TypeInfo owner) {
			m_Owner = owner;
		}
		#endregion construction
		#region MDInfo overrides
		/// <summary>
		/// Adds the signature's size only if it has already been parsed, so measuring memory never
		/// forces a parse.
		/// </summary>
		internal override int GetTotalMemory() {
			int result = base.GetTotalMemory();
			if (m_Signature != null)
				result += m_Signature.GetTotalMemory();
			return result;
		}
		#endregion MDInfo overrides
		internal TypeInfo Owner {
			get { return m_Owner; }
		}
		/// <summary>
		/// Parses the blob lazily on first access; every forwarding member below depends on this
		/// getter.
		/// </summary>
		internal TypeElement Signature {
			get {
				if (m_Signature == null)
					LoadSignature();
				return m_Signature;
			}
		}

		#region IDisplayableItem Members

		/// <summary>
		/// Display text is produced entirely by the parsed signature.
		/// </summary>
		public override void BuildDisplayText(StringBuilder builder, DisplayTextOptions options) {
			((IDisplayableItem) this.Signature).BuildDisplayText(builder, options);
		}

		#endregion

		#region ISearchSupporter Members


		public override IEventInfo FindEvent(EventPredicate predicate) {
			return this.Signature.FindEvent(predicate);
		}
		public override IEventInfo[] FindAllEvents(EventPredicate predicate) {
			return this.Signature.FindAllEvents(predicate);
		}
		public override IEventInfo FindLastEvent(EventPredicate predicate) {
			return this.Signature.FindLastEvent(predicate);
		}

		public override IFieldInfo FindField(FieldPredicate predicate) {
			return this.Signature.FindField(predicate);
		}
		public override IFieldInfo[] FindAllFields(FieldPredicate predicate) {
			return this.Signature.FindAllFields(predicate);

		}
		public override IFieldInfo FindLastField(FieldPredicate predicate) {
			return this.Signature.FindLastField(predicate);
		}
		
		public override IMethodInfo FindMethod(MethodPredicate predicate) {
			return this.Signature.FindMethod(predicate);
		}
		public override IMethodInfo[] FindAllMethods(MethodPredicate predicate) {
			return this.Signature.FindAllMethods(predicate);
		}
		public override IMethodInfo FindLastMethod(MethodPredicate predicate) {
			return this.Signature.FindLastMethod(predicate);
		}

		public override IPropertyInfo FindProperty(PropertyPredicate predicate) {
			return this.Signature.FindProperty(predicate);
		}
		public override IPropertyInfo[] FindAllProperties(PropertyPredicate predicate) {
			return this.Signature.FindAllProperties(predicate);
		}
		public override IPropertyInfo FindLastProperty(PropertyPredicate predicate) {
			return this.Signature.FindLastProperty(predicate);
		}

		#endregion

		#region IAttributeSupport Members

		public override ICustomAttributeInfo[] GetCustomAttributes(bool inherited) {
			// Always empty, whatever the signature holds and whatever inherited is, while
			// IsDefined below still consults the signature.
			return MemoryHelper.EmptyCustomAttributeArray;
		}
		public override bool IsDefined(string attribute, bool inherited) {
			return this.Signature.IsDefined(attribute, inherited);
		}

		#endregion IAttributeSupport Members
		#region IGenericsSupporter Members

		public override ITypeInfo GenericDefinition {
			get { return this.Signature.GenericDefinition; }
		}

		public override bool IsGeneric {
			get { return this.Signature.IsGeneric; }
		}

		public override bool IsGenericDefinition {
			get { return this.Signature.IsGenericDefinition; }
		}
		public override bool HasGenericParameters {
			get { return this.Signature.HasGenericParameters; }
		}
		public override ITypeInfo[] GenericArguments {
			get { return this.Signature.GenericArguments; }
		}

		/// <summary>
		/// Delegates to the owner when one is set. Otherwise it creates a new placeholder for the
		/// index on each call, so two calls never return the same instance.
		/// </summary>
		public override ITypeInfo GetGenericArgument(int index) {
			if (m_Owner != null)
				return m_Owner.GetGenericArgument(index);
			return new DefaultGenericParamInfo(this.Scope, index);
		}
		private class DefaultGenericParamInfo : IDisplayableItem, IMetaDataScopeItem, ITypeInfo {
			private MetaDataScope m_Scope;
			private int m_Index;
			/// <summary>
			/// A null scope is rejected; the index is not range-checked.
			/// </summary>
			public DefaultGenericParamInfo(MetaDataScope scope, int index) {
				if (scope == null)
					throw new ArgumentNullException("scope");
				m_Scope = scope;
				m_Index = index;
			}

			#region IDisplayableItem Members

			public void BuildDisplayText(StringBuilder builder, DisplayTextOptions options) {
				builder.Append(this.Name);
			}

			public string GetDisplayText() {
				return GetDisplayText(DisplayTextOptions.None);
			}

			/// <summary>
			/// Builds the text into a builder from MemoryHelper and releases it in finally, even if
			/// BuildDisplayText throws.
			/// </summary>
			public string GetDisplayText(DisplayTextOptions options) {
				StringBuilder result = MemoryHelper.RequestStringBuilder();
				try {
					this.BuildDisplayText(result, options);
					return result.ToString();
				} finally {
					MemoryHelper.ReleaseStringBuilder(result);
				}
			}

			#endregion

			#region IMetaDataScopeItem Members

			public IAssemblyInfo Assembly {
				get { return m_Scope.Assembly;}
			}

			public IModuleInfo Module {
				get { return m_Scope.Module;}
			}

			public IMetaDataScope Scope {
				get { return m_Scope; }
			}

			#endregion

			#region IItemIdentity Members

			public string Name {
				// The index prefixed with '!', for example index 2 gives "!2".
				get { return '!' + m_Index.ToString(); }
			}

			#endregion

			#region IAttributeSupporter Members

			public ICustomAttributeInfo[] GetCustomAttributes(bool inherited) {
				return MemoryHelper.EmptyCustomAttributeArray;
			}

			public bool IsDefined(string attribute, bool inherited) {
				return false;
			}

			#endregion

			#region IGenericsSupporter Members

			public ITypeInfo GenericDefinition {
				get {
					return null;
				}
			}

			public bool IsGeneric {
				get {
					return false;
				}
			}

			public bool IsGenericDefinition {
				get {
					return false;
				}
			}

			public bool HasGenericParameters {
				get {
					return false;
				}
			}

			public ITypeInfo[] GenericArguments {
				get {
					return MemoryHelper.EmptyTypeArray;
				}
			}

			#endregion

			#region ISearchSupporter Members

			public IEventInfo FindEvent(EventPredicate predicate) {
				return null;
			}

			public IEventInfo[] FindAllEvents(EventPredicate predicate) {
				return MemoryHelper.EmptyEventArray;
			}

			public IEventInfo FindLastEvent(EventPredicate predicate) {
				return null;
			}

			public IFieldInfo FindField(FieldPredicate predicate) {
				return null;
			}

			public IFieldInfo[] FindAllFields(FieldPredicate predicate) {
				return MemoryHelper.EmptyFieldArray;
			}

			public IFieldInfo FindLastField(FieldPredicate predicate) {
				return null;
			}

			public IMethodInfo FindMethod(MethodPredicate predicate) {
				return null;
			}
			public IMethodInfo[] FindAllMethods(MethodPredicate predicate) {
				return MemoryHelper.EmptyMethodArray;
			}

			public IMethodInfo FindLastMethod(MethodPredicate predicate) {
				return null;
			}

			public IPropertyInfo FindProperty(PropertyPredicate predicate) {
				return null;
			}

			public IPropertyInfo[] FindAllProperties(PropertyPredicate predicate) {
				return MemoryHelper.EmptyPropertyArray;
			}

			public IPropertyInfo FindLastProperty(PropertyPredicate predicate) {
				return null;
			}

			#endregion

			#region ITypeInfo Members

			public ITypeInfo[] GetInterfaces() {
				return MemoryHelper.EmptyTypeArray;
			}

			public bool IsSubclassOf(string typeName) {
				return false;
			}

			public string Namespace {
				get {
					return string.Empty;
				}
			}

			public string FullName {
				get {
					return string.Empty;
				}
			}

			public string FullyQualifiedName {
				get {
					return string.Empty;
				}
			}

			public ITypeInfo BaseType {
				get {
					return null;
				}
			}

			public ITypeInfo[] Interfaces {
				get {
					return MemoryHelper.EmptyTypeArray;
				}
			}

			public bool IsNested {
				get {
					return false;
				}
			}

			public ITypeInfo ParentType {
				get {
					return null;
				}
			}

			public string NestedName {
				get {
					return string.Empty;
				}
			}

			public Visibility Visibility {
				get {
					return Visibility.NotReferenceable;
				}
			}

			public bool IsArray {
				get {
					return false;
				}
			}

			public bool IsByRef {
				get {
					return false;
				}
			}

			public bool IsPointer {
				get {
					return false;
				}
			}

			public bool HasElementType {
				get {
					return false;
				}
			}

			public ITypeInfo ElementType {
				get {
					return null;
				}
			}

			public bool IsClass {
				get {
					return false;
				}
			}

			public bool IsDelegate {
				get {
					return false;
				}
			}

			public bool IsEnum {
				get {
					return false;
				}
			}

			public bool IsInterface {
				get {
					return false;
				}
			}

			public bool IsValueType {
				get {
					return false;
				}
			}

			public bool IsVBModule {
				get {
					return false;
				}
			}

			public bool IsAbstract {
				get {
					return false;
				}
			}

			public bool IsSealed {
				get {
					return false;
				}
			}

			public bool IsImport {
				get {
					return false;
				}
			}

			public IFieldInfo[] Fields {
				get {
					return MemoryHelper.EmptyFieldArray;
				}
			}

			public IMethodInfo[] Methods {
				get {
					return MemoryHelper.EmptyMethodArray;
				}
			}

			public IPropertyInfo[] Properties {
				get {
					return MemoryHelper.EmptyPropertyArray;
				}
			}

			public IEventInfo[] Events {
				get {
					return MemoryHelper.EmptyEventArray;
				}
			}

			public bool IsGenericParameter {
				get {
					return false;
				}
			}

			/// <summary>
			/// Returns the stored index, although IsGenericParameter above reports false.
			/// </summary>
			public int GenericParameterIndex {
				get {
					return m_Index;
				}
			}

			public bool DeclaresExtensionMethods {
				get {
					return false;
				}
			}

			#endregion
		}

		#endregion IGenericsSupporter Members
		#region ITypeInfo Members

		public override string Name {
			get { return this.Signature.Name; }
		}
		public override string Namespace {
			get { return this.Signature.Namespace; }
		}
		public override string FullName {
			get { return this.Signature.FullName; }
		}
		public override string FullyQualifiedName {
			get { return this.Signature.FullyQualifiedName; }
		}
		/// <summary>
		/// Cloned once for this instance. When the signature has no base type, the field stays null
		/// and the check repeats on each access.
		/// </summary>
		public override ITypeInfo BaseType {
			get {
				if (m_BaseType == null && this.Signature.BaseType != null)
					m_BaseType = this.Signature.CloneBaseType(this);
				return m_BaseType;
			}
		}
		/// <summary>
		/// Cloned on first access with this instance passed in, then cached. A null result is
		/// cloned again on the next access.
		/// </summary>
		public override ITypeInfo[] Interfaces {
			get { 
				if (m_Interfaces == null) 
					m_Interfaces = this.Signature.CloneInterfaces(this);
				return m_Interfaces; 
			}
		}
		/// <summary>
		/// Returns the signature's own result rather than the cloned, cached Interfaces array.
		/// </summary>
		public override ITypeInfo[] GetInterfaces() {
			return this.Signature.GetInterfaces();
		}
		public override bool IsSubclassOf(string typeName) {
			return this.Signature.IsSubclassOf(typeName);
		}
		public override bool IsNested {
			get { return this.Signature.IsNested; }
		}
		public override ITypeInfo ParentType {
			get { return this.Signature.ParentType; }
		}
		public override string NestedName {
			get { return this.Signature.NestedName; }
		}
		public override Visibility Visibility {
			get { return this.Signature.Visibility; }
		}
		public override bool IsArray {
			get { return this.Signature.IsArray; }
		}
		public override bool IsByRef {
			get { return this.Signature.IsByRef; }
		}
		public override bool IsPointer {
			get { return this.Signature.IsPointer; }
		}
		public override bool HasElementType {
			get { return this.Signature.HasElementType; }
		}
		public override ITypeInfo ElementType {
			get { return this.Signature.ElementType; }
		}
		public override bool IsClass {
			get { return this.Signature.IsClass; }
		}
		public override bool IsDelegate {
			get { return this.Signature.IsDelegate; }
		}
		public override bool IsEnum {
			get { return this.Signature.IsEnum; }
		}
		public override bool IsInterface {
			get { return this.Signature.IsInterface; }
		}
		public override bool IsValueType {
			get { return this.Signature.IsValueType; }
		}
		public override bool IsVBModule {
			get { return this.Signature.IsVBModule; }
		}
		public override bool IsAbstract {
			get { return this.Signature.IsAbstract; }
		}
		public override bool IsSealed {
			get { return this.Signature.IsSealed; }
		}
		public override bool IsImport {
			get { return this.Signature.IsImport; }
		}
		/// <summary>
		/// Fields, Methods, Properties and Events are each cloned from the signature on first
		/// access and cached. A null result is cloned again next time.
		/// </summary>
		public override IFieldInfo[] Fields {
			get { 
				if (m_Fields == null) m_Fields = this.Signature.CloneFields(this);
				return m_Fields;
			}
		}
		public override IMethodInfo[] Methods {
			get { 
				if (m_Methods == null) m_Methods = this.Signature.CloneMethods(this);
				return m_Methods; 
			}
		}
		public override IPropertyInfo[] Properties {
			get { 
				if (m_Properties == null) m_Properties = this.Signature.CloneProperties(this);
				return m_Properties;
			}
		}
		public override IEventInfo[] Events {
			get { 
				if (m_Events == null) m_Events = this.Signature.CloneEvents(this);
				return m_Events; 
			}
		}

		public override bool IsGenericParameter {
			get {
				return this.Signature.IsGenericParameter;
			}
		}

		public override int GenericParameterIndex {
			get { 
				return this.Signature.GenericParameterIndex;
			}
		}

		public override bool DeclaresExtensionMethods {
			get {
				return this.Signature.DeclaresExtensionMethods;
			}
		}
		#endregion ITypeInfo Members
	}
}
