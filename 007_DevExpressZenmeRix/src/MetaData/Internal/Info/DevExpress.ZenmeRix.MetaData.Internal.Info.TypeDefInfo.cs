/*
 * Models a type definition read from a metadata TypeDef row as an ITypeInfo, with one subclass
 * that reports no generics and one that works out generics from the name. The constructors bind
 * the row, point its ParentInfo back at the object and, when the scope asks for method bodies,
 * build fields and methods at once. Base type, enclosing type, interfaces, properties, events and
 * custom attributes are resolved through the module and scope only on first access, then cached.
 * Names are split from the row name at its last dot, and nested types prefix their parent's full
 * name with '+'. The Find helpers scan the cached member arrays with a caller's predicate.
 */
namespace DevExpress.ZenmeRix.MetaData.Internal.Info {
	using System;
	using System.Text;
	using System.Collections;
	using System.Collections.Generic;

	using DevExpress.ZenmeRix.MetaData.Interop;
	using DevExpress.ZenmeRix.MetaData.Internal.Rows;

	internal abstract class TypeDefInfo : TypeInfo {
		#region Inner Types
		/// <summary>
		/// Orders type infos for GetInterfaces so that equal full names end up next to each other.
		/// It compares Name first, then FullName, and sorts null before any non-null value.
		/// Example: "ICollection" sorts before "IEnumerable" whatever their namespaces.
		/// </summary>
		private class TypeInfoFullNameComparer : IComparer {

			public int Compare(Object x, Object y) {
				if(x == null) {
					if(y == null)
						return 0;
					else
						return -1;
				}
				else {
					if(y == null)
						return 1;
				}

				// Non-null arguments must be ITypeInfo; any other object makes the cast throw
				// InvalidCastException.
				ITypeInfo ti1 = (ITypeInfo)x;
				ITypeInfo ti2 = (ITypeInfo)y;

				int value = string.Compare(ti1.Name, ti2.Name);
				if(value == 0)
					value = string.Compare(ti1.FullName, ti2.FullName);
				return value;
			}
		}
		#endregion
		/// <summary>
		/// Backing TypeDef row; every name, flag and member-token lookup in this class reads from
		/// it.
		/// </summary>
		private MetaDataTypeDefRow m_Row;
		/// <summary>
		/// These fields are lazy caches: null means not loaded yet, and the matching properties
		/// below fill them on first read.
		/// </summary>
		private TypeInfo m_BaseType;
		private CustomAttributeInfo[] m_CustomAttributes;
		private EventInfo[] m_Events;
		private FieldInfo[] m_Fields;
		private TypeInfo[] m_Interfaces;
		private MethodInfo[] m_Methods;
		private TypeInfo m_ParentType;
		private PropertyInfo[] m_Properties;

		public abstract override ITypeInfo GenericDefinition { get; }
		public abstract override bool IsGeneric { get; }
		public abstract override bool HasGenericParameters { get; }
		public abstract override ITypeInfo[] GenericArguments { get; }

		public TypeDefInfo(MetaDataScope scope, uint token, ModuleInfo module)
			: base(scope, token, module) {
			// Resolves the row from the token; the cast assumes the token refers to a TypeDef row.
			m_Row = (MetaDataTypeDefRow)this.Scope.FindRowByToken(this.Token);
			// Links the row back to this object so code holding the row can reach its info.
			m_Row.ParentInfo = this;
			// With method bodies requested, fields and methods are built now rather than on first
			// access through Fields or Methods.
			if(scope.LoadMethodBodies) {
				LoadFields();
				LoadMethods();
			}
		}

		public TypeDefInfo(MetaDataScope scope, MetaDataTableRow row, ModuleInfo module)
			: base(scope, row, module) {
			m_Row = (MetaDataTypeDefRow)row;
			m_Row.ParentInfo = this;
			if(scope.LoadMethodBodies) {
				LoadFields();
				LoadMethods();
			}
		}

		#region Loaders
		/// <summary>
		/// A nil Extends token leaves m_BaseType null, which is how a type with no recorded base
		/// reports a null BaseType.
		/// </summary>
		private void LoadBaseType() {
			if(MetaDataToken.IsNilToken(m_Row.Extends)) {
				return;
			}
			m_BaseType = this.Module.GetType(m_Row.Extends);
			// A TypeSpecInfo base is given this type as its owner through SetOwner.
			if(m_BaseType is TypeSpecInfo) {
				((TypeSpecInfo)m_BaseType).SetOwner(this);
			}
		}

		private void LoadCustomAttributes() {
			// The attribute array keeps the row's token order, and each token is resolved through
			// the module.
			List<uint> attrTokens = m_Row.CustomAttributes;
			int count = attrTokens.Count;
			m_CustomAttributes = new CustomAttributeInfo[count];
			for(int i = 0; i < count; i++) {
				m_CustomAttributes[i] = this.Module.GetCustomAttribute(attrTokens[i]);
			}
		}

		private void LoadEvents() {
			uint[] tokens = m_Row.Events;
			int count = tokens.Length;
			m_Events = new EventInfo[count];
			MetaDataScope scope = this.Scope;
			List<EventInfo> evt = new List<EventInfo>();
			for(int i = 0; i < count; i++) {
				// Tokens whose row can't be found are dropped, so the event array can be shorter
				// than the token list.
				MetaDataTableRow row = scope.FindRowByToken(tokens[i]);
				if(row != null) {
					evt.Add(new EventInfo(scope, row, this));
				}
			}
			m_Events = evt.ToArray();
		}

		private void LoadFields() {
			uint[] tokens = m_Row.Fields;
			int count = tokens.Length;
			MetaDataScope scope = this.Scope;
			List<FieldInfo> flds = new List<FieldInfo>();
			for(int i = 0; i < count; i++) {
				// As with events, tokens without a row are skipped rather than stored as null.
				MetaDataTableRow row = scope.FindRowByToken(tokens[i]);
				if(row != null) {
					flds.Add(new FieldInfo(scope, row, this));
				}
			}
			m_Fields = flds.ToArray();
		}

		private void LoadInterfaces() {
			uint[] tokens = m_Row.Interfaces;
			int count = tokens.Length;
			List<TypeInfo> impls = new List<TypeInfo>();
			for(int i = 0; i < count; i++) {
				// Each token names an InterfaceImpl row whose Interface column is the real type
				// token; types the module can't resolve (null) are left out.
				MetaDataInterfaceImplRow impl =
					(MetaDataInterfaceImplRow)this.Scope.FindRowByToken(tokens[i]);
				TypeInfo typeInfo = this.Module.GetType(impl.Interface);
				if(typeInfo != null) {
					if(typeInfo is TypeSpecInfo) {
						((TypeSpecInfo)typeInfo).SetOwner(this);
					}
					impls.Add(typeInfo);
				}
			}
			m_Interfaces = impls.ToArray();
		}

		private void LoadMethods() {
			uint[] tokens = m_Row.Methods;
			int count = tokens.Length;
			m_Methods = new MethodInfo[count];
			MetaDataScope scope = this.Scope;
			List<MethodInfo> methods = new List<MethodInfo>();
			for(int i = 0; i < count; i++) {
				MetaDataTableRow row = scope.FindRowByToken(tokens[i]);
				if(row != null) {
					// Picks the MethodInfo variant by the framework's major version: 1 gives
					// MethodInfo1, any other value gives MethodInfo2.
					if(ScopeManager.FrameworkVersion.Major == 1) {
						methods.Add(new MethodInfo1(scope, row, this));
					}
					else {
						methods.Add(new MethodInfo2(scope, row, this));
					}
				}
			}
			m_Methods = methods.ToArray();
		}

		private void LoadParentType() {
			if(MetaDataToken.IsNilToken(m_Row.EnclosingClass)) {
				return;
			}
			// Only reached for a non-nil EnclosingClass token, that is when the row records a
			// containing type.
			m_ParentType = this.Module.GetType(m_Row.EnclosingClass);
		}

		private void LoadProperties() {
			uint[] tokens = m_Row.Properties;
			int count = tokens.Length;
			m_Properties = new PropertyInfo[count];
			MetaDataScope scope = this.Scope;
			List<PropertyInfo> props = new List<PropertyInfo>();
			for(int i = 0; i < count; i++) {
				MetaDataTableRow row = scope.FindRowByToken(tokens[i]);
				if(row != null) {
					props.Add(new PropertyInfo(scope, row, this));
				}
			}
			m_Properties = props.ToArray();
		}
		#endregion

		#region Properties
		protected MetaDataTypeDefRow Row {
			get { return m_Row; }
		}
		#endregion

		#region IMetaData Members
		/// <summary>
		/// Adds this object's base size to the sizes of the members it holds; collections still
		/// null are skipped, so the figure grows as lazy members load.
		/// </summary>
		internal override int GetTotalMemory() {
			int size = base.GetTotalMemory();

			// Only TypeSpecInfo base types and interfaces are added; other TypeInfo instances are
			// not counted here.
			if(m_BaseType is TypeSpecInfo) {
				// This strips TypeSpec away and leaves the base type
				size += ((TypeSpecInfo)m_BaseType).GetTotalMemory();
			}

			if(m_Interfaces != null) {
				foreach(TypeInfo implementedInterface in m_Interfaces) {
					if(implementedInterface is TypeSpecInfo) {
						size += ((TypeSpecInfo)implementedInterface).GetTotalMemory();
					}
				}
			}

			if(m_Fields != null) {
				foreach(FieldInfo fieldInfo in m_Fields) {
					size += fieldInfo.GetTotalMemory();
				}
			}

			if(m_Methods != null) {
				foreach(MethodInfo methodInfo in m_Methods) {
					size += methodInfo.GetTotalMemory();
				}
			}

			if(m_Properties != null) {
				foreach(PropertyInfo propertyInfo in m_Properties) {
					size += propertyInfo.GetTotalMemory();
				}
			}

			if(m_Events != null) {
				foreach(EventInfo eventInfo in m_Events) {
					size += eventInfo.GetTotalMemory();
				}
			}

			return size;
		}

		/// <summary>
		/// Output is an optional "[assembly]" prefix followed by FullName or Name. Example:
		/// QualifyNames with FullNames gives '[', the assembly's text, ']' and then
		/// "N.Outer+Inner".
		/// </summary>
		public override void BuildDisplayText(StringBuilder builder, DisplayTextOptions options) {
			if((options & DisplayTextOptions.QualifyNames) == DisplayTextOptions.QualifyNames) {
				builder.Append('[');
				this.Assembly.BuildDisplayText(builder, options);
				builder.Append(']');
			}
			if((options & DisplayTextOptions.FullNames) == DisplayTextOptions.FullNames) {
				builder.Append(this.FullName);
			}
			else {
				builder.Append(this.Name);
			}
		}


		/// <summary>
		/// Scans forward and returns the first match, or null when none match, including when there
		/// are no events. Reading Events triggers loading.
		/// </summary>
		public override IEventInfo FindEvent(EventPredicate predicate) {
			if(predicate == null)
				throw new ArgumentNullException("predicate");

			foreach(IEventInfo info in this.Events)
				if(predicate(info))
					return info;

			return null;
		}
		public override IEventInfo[] FindAllEvents(EventPredicate predicate) {
			if(predicate == null)
				throw new ArgumentNullException("predicate");

			// The list comes from MemoryHelper and is handed back in finally even if the predicate
			// throws; ToArray copies into a new array first, so the result does not depend on the
			// list.
			ArrayList list = DevExpress.ZenmeRix.MetaData.Internal.MemoryHelper.RequestArrayList();

			try {
				foreach(IEventInfo info in this.Events)
					if(predicate(info))
						list.Add(info);

				return (IEventInfo[])list.ToArray(typeof(IEventInfo));
			}
			finally {
				DevExpress.ZenmeRix.MetaData.Internal.MemoryHelper.ReleaseArrayList(list);
			}
		}
		/// <summary>
		/// Scans from the last element backward, so among several matches the one latest in row
		/// order wins.
		/// </summary>
		public override IEventInfo FindLastEvent(EventPredicate predicate) {
			if(predicate == null)
				throw new ArgumentNullException("predicate");

			IEventInfo[] events = this.Events;
			for(int index = events.Length - 1; index >= 0; index--) {
				IEventInfo info = events[index];
				if(predicate(info))
					return info;
			}

			return null;
		}

		/// <summary>
		/// Fields, methods and properties follow the same first, all and last pattern as events,
		/// each reading its lazy property so the members load on first search.
		/// </summary>
		public override IFieldInfo FindField(FieldPredicate predicate) {
			if(predicate == null)
				throw new ArgumentNullException("predicate");

			foreach(IFieldInfo info in this.Fields) {
				if(predicate(info))
					return info;
			}

			return null;
		}
		public override IFieldInfo[] FindAllFields(FieldPredicate predicate) {
			if(predicate == null)
				throw new ArgumentNullException("predicate");

			ArrayList list = DevExpress.ZenmeRix.MetaData.Internal.MemoryHelper.RequestArrayList();

			try {
				foreach(IFieldInfo info in this.Fields) {
					if(predicate(info))
						list.Add(info);
				}

				return (IFieldInfo[])list.ToArray(typeof(IFieldInfo));
			}
			finally {
				DevExpress.ZenmeRix.MetaData.Internal.MemoryHelper.ReleaseArrayList(list);
			}
		}
		public override IFieldInfo FindLastField(FieldPredicate predicate) {
			if(predicate == null)
				throw new ArgumentNullException("predicate");

			IFieldInfo[] fldInfos = this.Fields;
			for(int index = fldInfos.Length - 1; index >= 0; index--) {
				if(predicate(fldInfos[index])) {
					return fldInfos[index];
				}
			}

			return null;
		}

		public override IMethodInfo FindMethod(MethodPredicate predicate) {
			if(predicate == null)
				throw new ArgumentNullException("predicate");

			IMethodInfo[] methods = this.Methods;
			int count = methods.Length;
			for(int index = 0; index < count; index++) {
				if(predicate(methods[index]))
					return methods[index];
			}

			return null;
		}
		public override IMethodInfo[] FindAllMethods(MethodPredicate predicate) {
			if(predicate == null)
				throw new ArgumentNullException("predicate");

			ArrayList list = DevExpress.ZenmeRix.MetaData.Internal.MemoryHelper.RequestArrayList();

			try {
				foreach(IMethodInfo info in this.Methods) {
					if(predicate(info))
						list.Add(info);
				}

				return (IMethodInfo[])list.ToArray(typeof(IMethodInfo));
			}
			finally {
				DevExpress.ZenmeRix.MetaData.Internal.MemoryHelper.ReleaseArrayList(list);
			}
		}
		public override IMethodInfo FindLastMethod(MethodPredicate predicate) {
			if(predicate == null)
				throw new ArgumentNullException("predicate");

			IMethodInfo[] methods = this.Methods;
			for(int index = methods.Length - 1; index >= 0; index--) {
				if(predicate(methods[index]))
					return methods[index];
			}

			return null;
		}

		public override IPropertyInfo FindProperty(PropertyPredicate predicate) {
			if(predicate == null)
				throw new ArgumentNullException("predicate");

			IPropertyInfo[] properties = this.Properties;
			int count = properties.Length;
			for(int index = 0; index < count; index++) {
				if(predicate(properties[index]))
					return properties[index];
			}

			return null;
		}
		public override IPropertyInfo[] FindAllProperties(PropertyPredicate predicate) {
			if(predicate == null)
				throw new ArgumentNullException("predicate");

			ArrayList list = DevExpress.ZenmeRix.MetaData.Internal.MemoryHelper.RequestArrayList();

			try {
				foreach(IPropertyInfo info in this.Properties) {
					if(predicate(info))
						list.Add(info);
				}

				return (IPropertyInfo[])list.ToArray(typeof(IPropertyInfo));
			}
			finally {
				DevExpress.ZenmeRix.MetaData.Internal.MemoryHelper.ReleaseArrayList(list);
			}
		}
		public override IPropertyInfo FindLastProperty(PropertyPredicate predicate) {
			if(predicate == null)
				throw new ArgumentNullException("predicate");

			IPropertyInfo[] properties = this.Properties;
			for(int index = properties.Length - 1; index >= 0; index--) {
				if(predicate(properties[index]))
					return properties[index];
			}

			return null;
		}

		/// <summary>
		/// Own attributes are loaded once; without inheritance the cached array itself is returned,
		/// not a copy. With inheritance, own attributes come first and then the base type's
		/// inherited list, recursing to the root, with duplicates across levels kept.
		/// </summary>
		public override ICustomAttributeInfo[] GetCustomAttributes(bool inherited) {
			if(m_CustomAttributes == null) {
				LoadCustomAttributes();
			}
			if((!inherited) || (this.BaseType == null)) {
				return m_CustomAttributes;
			}
			else {
				ArrayList attributes = DevExpress.ZenmeRix.MetaData.Internal.MemoryHelper.RequestArrayList();
				try {
					attributes.AddRange(m_CustomAttributes);
					attributes.AddRange(this.BaseType.GetCustomAttributes(inherited));
					return (ICustomAttributeInfo[])attributes.ToArray(typeof(ICustomAttributeInfo));
				}
				finally {
					DevExpress.ZenmeRix.MetaData.Internal.MemoryHelper.ReleaseArrayList(attributes);
				}
			}
		}

		/// <summary>
		/// Builds the set on every call without using m_Interfaces: direct interfaces, each one's
		/// own interfaces, then the base type's, and finally sorts and removes duplicates.
		/// </summary>
		public override ITypeInfo[] GetInterfaces() {
			// NOTE: some interfaces can be absent in list of direct interfaces
			// if their declarations are repeated in inheritance chain
			ArrayList list = DevExpress.ZenmeRix.MetaData.Internal.MemoryHelper.RequestArrayList();
			try {
				int count = m_Row.Interfaces.Length;
				for(int i = 0; i < count; i++) {
					MetaDataInterfaceImplRow impl =
						(MetaDataInterfaceImplRow)this.Scope.FindRowByToken(m_Row.Interfaces[i]);
					TypeInfo info = this.Module.GetType(impl.Interface);
					if(info != null) {
						if(info is TypeSpecInfo) {
							((TypeSpecInfo)info).SetOwner(this);
						}
						list.Add(info);
						list.AddRange(info.GetInterfaces());
					}
				}

				if(this.BaseType != null) {
					// NOTE: this is the most expensive recursive call.
					list.AddRange(this.BaseType.GetInterfaces());
				}

				// After sorting, equal FullNames are adjacent. Walking from the end and comparing
				// with the previous entry removes later copies without shifting indexes still to
				// be visited. Example: [IA, IB, IB, IC] at i=2 finds list[2] equal to list[1] and
				// removes it, giving [IA, IB, IC].
				list.Sort(new TypeInfoFullNameComparer());
				for(int i = (list.Count - 1); i >= 1; i--) {
					if(((ITypeInfo)list[i]).FullName == ((ITypeInfo)list[i - 1]).FullName)
						list.RemoveAt(i);
				}

				return (ITypeInfo[])list.ToArray(typeof(ITypeInfo));
			}
			finally {
				DevExpress.ZenmeRix.MetaData.Internal.MemoryHelper.ReleaseArrayList(list);
			}
		}

		/// <summary>
		/// Matches on the exact full name of the attribute type, such as
		/// "System.ObsoleteAttribute"; attributes whose Type is null never match.
		/// </summary>
		public override bool IsDefined(string attribute, bool inherited) {
			ICustomAttributeInfo[] attrs = GetCustomAttributes(inherited);
			foreach(ICustomAttributeInfo info in attrs) {
				if(info.Type != null && info.Type.FullName == attribute) return true;
			}
			return false;
		}

		/// <summary>
		/// Starts from the direct base, so a type is not a subclass of itself; the walk stops at
		/// the first type whose BaseType is null.
		/// </summary>
		public override bool IsSubclassOf(string typeName) {
			ITypeInfo baseType = this.BaseType;
			while(baseType != null) {
				if(baseType.FullName == typeName) return true;
				baseType = baseType.BaseType;
			}
			return false;
		}
		#endregion
		#region ITypeInfo Members
		private string _Name;
		public override string Name {
			get {
				// The simple name is worked out once and kept.
				if(_Name == null) {
					_Name = GetName();
				}
				return _Name;
			}
		}
		/// <summary>
		/// Takes the text after the last dot of the row name. Example:
		/// "System.Collections.Generic.List`1" gives "List`1", and a name with no dot is returned
		/// unchanged.
		/// </summary>
		private string GetName() {
			string name = m_Row.Name;
			int lastSeparator = name.LastIndexOf('.');
			if(lastSeparator >= 0) {
				return name.Substring(lastSeparator + 1);
			}
			else {
				return name;
			}
		}
		public override string Namespace {
			get {
				return GetNamespace();
			}
		}
		private string GetNamespace() {
			// Nested types take their containing type's namespace. Other types take the text
			// before the last dot, so "System.Collections.Generic.List`1" gives
			// "System.Collections.Generic" and a dotless name gives an empty string.
			if(this.IsNested && this.ParentType != null) {
				// NOTE: Nested types should have same namespace as their containing type.
				return this.ParentType.Namespace;
			}
			string name = m_Row.Name;
			int lastSeparator = name.LastIndexOf('.');
			if(lastSeparator >= 0) {
				return name.Substring(0, lastSeparator);
			}
			else {
				return string.Empty;
			}
		}

		public override string FullName {
			get {
				return GetFullName();
			}
		}
		/// <summary>
		/// Recomputed on every call; nested types prepend the parent's full name and '+', recursing
		/// through all enclosing types. Example: parent "N.Outer" and row name "Inner" give
		/// "N.Outer+Inner".
		/// </summary>
		private string GetFullName() {
			if(this.ParentType!=null) {
				return ParentType.FullName + '+' + m_Row.Name;
			}
			else {
				return m_Row.Name;
			}
		}

		public override string FullyQualifiedName {
			get {
				// Example: "N.Outer+Inner" followed by ", " and Assembly.FullName.
				return this.FullName + ", " + this.Assembly.FullName;
			}
		}

		public override ITypeInfo BaseType {
			get {
				// While the lookup keeps returning null and Extends is non-nil, each access
				// retries it.
				if((m_BaseType == null) &&
					(!MetaDataToken.IsNilToken(m_Row.Extends))) {
					LoadBaseType();
				}
				return m_BaseType;
			}
		}

		public override ITypeInfo[] Interfaces {
			get {
				if(m_Interfaces == null) {
					LoadInterfaces();
				}
				return m_Interfaces;
			}
		}

		public override bool IsNested {
			get {
				return CorTypeAttr.IsTdNested(m_Row.Flags);
			}
		}

		public override ITypeInfo ParentType {
			get {
				if((m_ParentType == null) &&
					(!MetaDataToken.IsNilToken(m_Row.EnclosingClass))) {
					LoadParentType();
				}
				return m_ParentType;
			}
		}

		public override string NestedName {
			get {
				return GetNestedName();
			}
		}
		/// <summary>
		/// Cuts after the last dot of FullName so the chain of enclosing types stays:
		/// "N.Outer+Inner" gives "Outer+Inner".
		/// </summary>
		private string GetNestedName() {
			string name = this.FullName;
			int lastSeparator = name.LastIndexOf('.');
			if(lastSeparator >= 0) {
				return name.Substring(lastSeparator + 1);
			}
			else {
				return name;
			}
		}

		public override Visibility Visibility {
			get { return CorTypeAttr.GetVisibility(m_Row.Flags); }
		}

		/// <summary>
		/// A definition is never an array, pointer or by-ref type, so these report false and
		/// ElementType is null.
		/// </summary>
		public override bool IsArray {
			get { return false; }
		}

		public override bool IsPointer {
			get { return false; }
		}

		public override bool IsByRef {
			get { return false; }
		}

		public override bool HasElementType {
			get { return false; }
		}

		public override ITypeInfo ElementType {
			get { return null; }
		}

		public override bool IsClass {
			get {
				// A class here has class semantics in its flags and is not System.Enum, an enum, a
				// value type or a type carrying the StandardModuleAttribute; the enum and
				// value-type checks read BaseType, which may load it.
				return m_Row.Name != "System.Enum" && CorTypeAttr.IsTdClass(m_Row.Flags) && !this.IsEnum && !this.IsValueType && !this.IsVBModule;
			}
		}

		/// <summary>
		/// Delegates are sealed types whose direct base has the full name System.MulticastDelegate
		/// or System.Delegate; an unsealed type or a missing base gives false.
		/// </summary>
		public override bool IsDelegate {
			get {
				if(m_Row.Name == "System.Enum") return false;
				if(!this.IsSealed) return false;
				ITypeInfo baseType = this.BaseType;
				return baseType == null ? false : (baseType.FullName == "System.MulticastDelegate" || baseType.FullName == "System.Delegate");
			}
		}

		/// <summary>
		/// Example: a sealed type deriving directly from System.Enum is an enum, while IsValueType
		/// stays false for it because only System.ValueType as the direct base counts there.
		/// </summary>
		public override bool IsEnum {
			get {
				if(m_Row.Name == "System.Enum") return false;
				if(!this.IsSealed) return false;
				ITypeInfo baseType = this.BaseType;
				return baseType == null ? false : baseType.FullName == "System.Enum";
			}
		}

		public override bool IsInterface {
			get {
				return m_Row.Name != "System.Enum" && CorTypeAttr.IsTdInterface(m_Row.Flags);
			}
		}

		public override bool IsValueType {
			get {
				if(m_Row.Name == "System.Enum") return false;
				if(!this.IsSealed) return false;
				ITypeInfo baseType = this.BaseType;
				return baseType == null ? false : baseType.FullName == "System.ValueType";
			}
		}

		public override bool IsVBModule {
			get {
				// Only attributes declared on this type count, since inheritance is off.
				return this.IsDefined("Microsoft.VisualBasic.CompilerServices.StandardModuleAttribute", false);
			}
		}
		public override bool IsAbstract {
			get { return CorTypeAttr.IsTdAbstract(m_Row.Flags); }
		}

		public override bool IsSealed {
			get { return CorTypeAttr.IsTdSealed(m_Row.Flags); }
		}

		public override bool IsImport {
			get { return CorTypeAttr.IsTdImport(m_Row.Flags); }
		}

		/// <summary>
		/// Fields and Methods may already be filled by the constructor, while Properties and Events
		/// are only loaded through their getters below.
		/// </summary>
		public override IFieldInfo[] Fields {
			get {
				if(m_Fields == null) {
					LoadFields();
				}
				return m_Fields;
			}
		}

		public override IMethodInfo[] Methods {
			get {
				if(m_Methods == null) {
					LoadMethods();
				}
				return m_Methods;
			}
		}

		public override IPropertyInfo[] Properties {
			get {
				if(m_Properties == null) {
					LoadProperties();
				}
				return m_Properties;
			}
		}

		public override IEventInfo[] Events {
			get {
				if(m_Events == null) {
					LoadEvents();
				}
				return m_Events;
			}
		}

		public override bool IsGenericParameter {
			get { return false; }
		}

		/// <summary>
		/// -1 marks that this type is not a generic parameter.
		/// </summary>
		public override int GenericParameterIndex {
			get { return -1; }
		}
		#endregion
		public override bool DeclaresExtensionMethods {
			// As with IsVBModule, only attributes declared on this type are checked.
			get { return this.IsDefined("System.Runtime.CompilerServices.ExtensionAttribute", false); }
		}
	}

	/// <summary>
	/// Variant without generic support: every generic query answers as for a non-generic type, with
	/// an empty argument array from MemoryHelper.
	/// </summary>
	internal class TypeDefInfo1 : TypeDefInfo {
		#region ITypeInfo Members
		public override ITypeInfo GenericDefinition {
			get { return null; }
		}

		public override bool IsGeneric {
			get { return false; }
		}

		public override bool IsGenericDefinition {
			get { return false; }
		}

		public override bool HasGenericParameters {
			get { return false; }
		}

		public override ITypeInfo[] GenericArguments {
			get { return DevExpress.ZenmeRix.MetaData.Internal.MemoryHelper.EmptyTypeArray; }
		}
		#endregion

		// Without generic arguments every index is out of range.
		public override ITypeInfo GetGenericArgument(int index) {
			throw new System.ArgumentOutOfRangeException("index", index, "Argument out of range.");
		}

		public TypeDefInfo1(MetaDataScope scope, uint token, ModuleInfo module) : base(scope, token, module) { }

		public TypeDefInfo1(MetaDataScope scope, MetaDataTableRow row, ModuleInfo module) : base(scope, row, module) { }
	}

	/// <summary>
	/// Variant that treats a type as generic when its simple name holds a backtick, and reads
	/// generic parameter tokens from the row.
	/// </summary>
	internal class TypeDefInfo2 : TypeDefInfo {
		private GenericParamInfo[] m_GenericArguments;

		#region Loaders

		/// <summary>
		/// Builds one GenericParamInfo per row token in the same order. A zero count leaves an
		/// empty array, which still marks the cache as loaded.
		/// </summary>
		private void LoadGenericArguments() {
			uint[] genericArguments = this.Row.GenericArguments;
			int count = genericArguments.Length;
			m_GenericArguments = new GenericParamInfo[count];
			if(count == 0) {
				return;
			}
			for(int i = 0; i < count; i++) {
				m_GenericArguments[i] = new GenericParamInfo(this.Scope, genericArguments[i], this.Module);
			}
		}
		#endregion

		/// <summary>
		/// Null until IsGeneric first runs; after that it holds whether Name contains a backtick.
		/// </summary>
		private bool? _IsGeneric;

		public override void BuildDisplayText(StringBuilder builder, DisplayTextOptions options) {
			if(IsGeneric) {
				if((options & DisplayTextOptions.QualifyNames) == DisplayTextOptions.QualifyNames) {
					builder.Append('[');
					this.Assembly.BuildDisplayText(builder, options);
					builder.Append(']');
				}
				string typeName;
				if((options & DisplayTextOptions.FullNames) == DisplayTextOptions.FullNames) {
					typeName = this.FullName;
				}
				else {
					typeName = this.Name;
				}
				// strip-off generic arguments count
				int argsCount = typeName.LastIndexOf('`');
				// Only a backtick after index 0 triggers the cut. Example: "Dictionary`2" gives
				// "Dictionary<", the two arguments' texts joined by ',' with no space, and then
				// '>'.
				if(argsCount > 0) {
					typeName = typeName.Substring(0, argsCount);
				}
				builder.Append(typeName);
				builder.Append('<');
				ITypeInfo[] genericArgs = GenericArguments;
				int count = genericArgs.Length;
				if(count > 0) {
					((IDisplayableItem)genericArgs[0]).BuildDisplayText(builder, options);
				}
				if(count > 1) {
					for(int i = 1; i < count; i++) {
						builder.Append(',');
						((IDisplayableItem)genericArgs[i]).BuildDisplayText(builder, options);
					}
				}
				builder.Append('>');
			}
			else {
				base.BuildDisplayText(builder, options);
			}
		}

		public override ITypeInfo GetGenericArgument(int index) {
			// Reading GenericArguments loads m_GenericArguments, so the array indexed below is
			// filled by the time the check passes.
			if((index < 0) || (index >= this.GenericArguments.Length)) {
				throw new System.ArgumentOutOfRangeException("index", index, "Argument out of range.");
			}
			return m_GenericArguments[index];
		}

		#region ITypeInfo Members
		public override ITypeInfo GenericDefinition {
			get { return null; }
		}

		public override bool IsGeneric {
			get {
				if(!_IsGeneric.HasValue)
					_IsGeneric = Name.IndexOf('`') >= 0;
				return _IsGeneric.Value;
			}
		}

		public override bool IsGenericDefinition {
			get {
				// A nested type without its own backtick counts as a generic definition when its
				// containing type is one, recursing outward through ParentType.
				if(!this.IsGeneric && this.IsNested) {
					return ((ITypeInfo)this.ParentType).IsGenericDefinition;
				}
				else {
					return this.IsGeneric;
				}
			}
		}

		public override bool HasGenericParameters {
			get {
				// True when any argument reports generic parameters; an empty argument list gives
				// false.
				foreach(ITypeInfo argument in GenericArguments) {
					if(argument.HasGenericParameters)
						return true;
				}
				return false;
			}
		}

		public override ITypeInfo[] GenericArguments {
			get {
				if(m_GenericArguments == null) {
					LoadGenericArguments();
				}
				return m_GenericArguments;
			}
		}
		#endregion

		public TypeDefInfo2(MetaDataScope scope, uint token, ModuleInfo module) : base(scope, token, module) { }

		public TypeDefInfo2(MetaDataScope scope, MetaDataTableRow row, ModuleInfo module) : base(scope, row, module) { }
	}
}
