/*
 * Wraps one module's metadata row and builds its related arrays on first use: assembly references,
 * module references, global fields and methods, types, type references and custom attributes. Each
 * array is loaded by its property or lookup method and then cached. Global fields and methods come
 * from the type named "<Module>". The type array holds the TypeDef table rows first and the
 * assembly's exported types after them, which is why TypeDef tokens map straight to an index. The
 * search and GetType methods scan these cached arrays, and the explicit IModuleInfo members
 * forward to the internal versions.
 */
using System;
using System.Collections;

using DevExpress.ZenmeRix.MetaData.Internal.Collections;
using DevExpress.ZenmeRix.MetaData.Internal.Rows;
using DevExpress.ZenmeRix.MetaData.Internal.Signatures;
using DevExpress.ZenmeRix.MetaData.Interop;

namespace DevExpress.ZenmeRix.MetaData.Internal.Info {
	internal class ModuleInfo : AssemblyItem, IModuleInfo {
		/// <summary>
		/// Module row for Token; the constructor points the row's ParentInfo back to this object.
		/// </summary>
		private MetaDataModuleRow m_Row;

		/// <summary>
		/// Each cache below stays null until its property or load method first runs; a loaded empty
		/// array is non-null, so it is not reloaded.
		/// </summary>
		private AssemblyReferenceInfo[] m_AssemblyReferences;
		private ModuleReferenceInfo[] m_ModuleReferences;
		private FieldInfo[] m_GlobalFields;
		private MethodInfo[] m_GlobalMethods;
		private TypeInfo[] m_TypeDefs;
		private TypeInfo[] m_TypeRefs;
		private CustomAttributeInfo[] m_CustomAttributes;

		private Hashtable _TypeInfoHash;

		/// <summary>
		/// The cast assumes Token identifies a module row; any other row kind throws
		/// InvalidCastException here.
		/// </summary>
		public ModuleInfo(MetaDataScope scope, uint token, AssemblyInfo assembly)
			: base(scope, token, assembly) {
			m_Row = (MetaDataModuleRow)Scope.FindRowByToken(Token);
			m_Row.ParentInfo = this;
		}

		/// <summary>
		/// Builds one AssemblyReferenceInfo per token stored on the module row, keeping the row's
		/// order.
		/// </summary>
		private void LoadAssemblyReferences() {
			uint[] tokens = m_Row.AssemblyReferences;
			int count = tokens.Length;

			m_AssemblyReferences = new AssemblyReferenceInfo[count];
			for (int n = 0; n < count; n++) {
				m_AssemblyReferences[n] = new AssemblyReferenceInfo(Scope, tokens[n], this);
			}
		}
		private void LoadModuleReferences() {
			uint[] tokens = m_Row.ModuleReferences;
			int count = tokens.Length;

			m_ModuleReferences = new ModuleReferenceInfo[count];
			for (int n = 0; n < count; n++) {
				m_ModuleReferences[n] = new ModuleReferenceInfo(Scope, tokens[n], this);
			}
		}
		/// <summary>
		/// Every non-public visibility option is enabled so that "&lt;Module&gt;" is found whatever
		/// its visibility; since the name has no dot, GetType adds no namespace.
		/// </summary>
		private void LoadGlobalFields() {
			TypeMatchOptions options = new TypeMatchOptions();
			options.Private = true;
			options.Assembly = true;
			options.Family = true;
			options.FamilyAndAssembly = true;
			options.FamilyOrAssembly = true;
			options.Private = true;

			TypeInfo type = GetType("<Module>", options);
			// Without a "<Module>" type the shared empty array is cached, so later reads skip the
			// lookup.
			if (type == null) {
				m_GlobalFields = MemoryHelper.EmptyFieldArray;
				return;
			}

			m_GlobalFields = (FieldInfo[])type.Fields;
		}
		/// <summary>
		/// Same lookup as LoadGlobalFields, but it caches the type's methods.
		/// </summary>
		private void LoadGlobalMethods() {
			TypeMatchOptions options = new TypeMatchOptions();
			options.Private = true;
			options.Assembly = true;
			options.Family = true;
			options.FamilyAndAssembly = true;
			options.FamilyOrAssembly = true;
			options.Private = true;

			TypeInfo type = GetType("<Module>", options);
			if (type == null) {
				m_GlobalMethods = MemoryHelper.EmptyMethodArray;
				return;
			}

			m_GlobalMethods = (MethodInfo[])type.Methods;
		}
		/// <summary>
		/// Returns null rather than an empty array when the ExportedType table is empty or there is
		/// no owning assembly, so callers must test for null.
		/// </summary>
		private TypeInfo[] GetExportedTypes() {
			MetaDataTableRow[] rows = Scope.GetTable(MetaDataTableType.ExportedType).Rows;

			if (rows.Length == 0 || Assembly == null)
				return null;

			return Assembly.GetExportedTypes(rows);
		}
		/// <summary>
		/// Sizes the array as TypeDef rows plus exported types. For example, 5 TypeDef rows and 2
		/// exported types give 7 slots: indexes 0 to 4 hold the TypeDefs in row order and 5 to 6
		/// hold the exported types.
		/// </summary>
		private void LoadTypeDefs() {
			MetaDataTableRow[] rows = Scope.GetTable(MetaDataTableType.TypeDef).Rows;
			int count = rows.Length;

			TypeInfo[] exported = GetExportedTypes();
			if (exported != null) {
				count += exported.Length;
			}

			m_TypeDefs = new TypeInfo[count];

			// The framework major version is read once per load and selects TypeDefInfo1 for
			// version 1, else TypeDefInfo2.
			bool v1 = (ScopeManager.FrameworkVersion.Major == 1);
			for (int n = 0; n < rows.Length; n++) {
				MetaDataTableRow currRow = rows[n];
				// A null table row leaves its slot null, which is why the type searches skip null
				// entries.
				if (currRow != null) {
					if (v1) {
						m_TypeDefs[n] = new TypeDefInfo1(Scope, currRow, this);
					}
					else {
						m_TypeDefs[n] = new TypeDefInfo2(Scope, currRow, this);
					}
				}
			}


			// Exported types are copied after the TypeDef part, in the order GetExportedTypes
			// returned them.
			if (exported != null) {
				int nn = 0;
				for (int n = rows.Length; n < count; n++) {
					m_TypeDefs[n] = exported[nn++];
				}
			}
		}
		/// <summary>
		/// Slot n holds the TypeRef at row position n, so GetType(token) can index by RID minus
		/// one.
		/// </summary>
		private void LoadTypeRefs() {
			MetaDataTableRow[] rows = Scope.GetTable(MetaDataTableType.TypeRef).Rows;
			int count = rows.Length;

			m_TypeRefs = new TypeInfo[count];
			for (int n = 0; n < count; n++) {
				m_TypeRefs[n] = TypeInfo.New(Scope, rows[n].Token, this);
			}
		}
		/// <summary>
		/// Covers the whole CustomAttribute table in row order, so RID 1 sits at index 0 for
		/// GetCustomAttribute.
		/// </summary>
		private void LoadCustomAttributes() {
			MetaDataTableRow[] rows = Scope.GetTable(MetaDataTableType.CustomAttribute).Rows;
			int count = rows.Length;

			m_CustomAttributes = new CustomAttributeInfo[count];
			for (int n = 0; n < count; n++) {
				m_CustomAttributes[n] = new CustomAttributeInfo(Scope, rows[n].Token);
			}
		}

		/// <summary>
		/// The null check runs before GlobalFields is read, so a bad argument never triggers
		/// loading; returns the first match in array order, or null.
		/// </summary>
		internal FieldInfo FindField(FieldPredicate predicate) {
			if (predicate == null)
				throw new ArgumentNullException("predicate");

			FieldInfo[] fields = GlobalFields;
			foreach (FieldInfo field in fields) {
				if (predicate(field))
					return field;
			}

			return null;
		}
		internal FieldInfo[] FindAllFields(FieldPredicate predicate) {
			if (predicate == null)
				throw new ArgumentNullException("predicate");

			// The list comes from a MemoryHelper pool and is handed back in the finally block even
			// if the predicate throws; no match yields an empty array, not null.
			ArrayList list = MemoryHelper.RequestArrayList();
			try {
				foreach (FieldInfo field in GlobalFields) {
					if (predicate(field))
						list.Add(field);
				}
				return (FieldInfo[])list.ToArray(typeof(FieldInfo));
			}
			finally {
				MemoryHelper.ReleaseArrayList(list);
			}
		}
		/// <summary>
		/// Scans from the end, so among several matches the one with the highest index is returned.
		/// </summary>
		internal FieldInfo FindLastField(FieldPredicate predicate) {
			if (predicate == null)
				throw new ArgumentNullException("predicate");

			FieldInfo[] fields = GlobalFields;
			for (int n = fields.Length - 1; n >= 0; n--) {
				if (predicate(fields[n]))
					return fields[n];
			}

			return null;
		}
		/// <summary>
		/// The three method searches repeat the field searches' pattern over GlobalMethods.
		/// </summary>
		internal MethodInfo FindMethod(MethodPredicate predicate) {
			if (predicate == null)
				throw new ArgumentNullException("predicate");

			MethodInfo[] methods = GlobalMethods;
			foreach (MethodInfo method in methods) {
				if (predicate(method))
					return method;
			}

			return null;
		}
		internal MethodInfo[] FindAllMethods(MethodPredicate predicate) {
			if (predicate == null)
				throw new ArgumentNullException("predicate");

			ArrayList list = MemoryHelper.RequestArrayList();
			try {
				foreach (MethodInfo method in GlobalMethods) {
					if (predicate(method))
						list.Add(method);
				}
				return (MethodInfo[])list.ToArray(typeof(MethodInfo));
			}
			finally {
				MemoryHelper.ReleaseArrayList(list);
			}
		}
		internal MethodInfo FindLastMethod(MethodPredicate predicate) {
			if (predicate == null)
				throw new ArgumentNullException("predicate");

			MethodInfo[] methods = GlobalMethods;
			for (int n = methods.Length - 1; n >= 0; n--) {
				if (predicate(methods[n]))
					return methods[n];
			}

			return null;
		}
		/// <summary>
		/// The scan includes exported types and skips null slots left by LoadTypeDefs.
		/// </summary>
		internal TypeInfo FindType(TypePredicate predicate) {
			if (predicate == null)
				throw new ArgumentNullException("predicate");

			foreach (TypeInfo type in Types) {
				if (type != null) {
					if (predicate(type))
						return type;
				}
			}

			return null;
		}
		internal TypeInfo[] FindAllTypes(TypePredicate predicate) {
			if (predicate == null)
				throw new ArgumentNullException("predicate");

			ArrayList list = MemoryHelper.RequestArrayList();
			try {
				foreach (TypeInfo type in Types) {
					if (type != null) {
						if (predicate(type))
							list.Add(type);
					}
				}
				return (TypeInfo[])list.ToArray(typeof(TypeInfo));
			}
			finally {
				MemoryHelper.ReleaseArrayList(list);
			}
		}
		internal TypeInfo FindLastType(TypePredicate predicate) {
			if (predicate == null)
				throw new ArgumentNullException("predicate");

			TypeInfo[] types = Types;
			for (int n = types.Length - 1; n >= 0; n--) {
				TypeInfo type = types[n];
				if (type != null) {
					if (predicate(type))
						return type;
				}
			}

			return null;
		}
		/// <summary>
		/// The token kind is checked before the linear search by token; a ModuleRef token that
		/// matches no entry returns null.
		/// </summary>
		internal ModuleReferenceInfo GetModuleReference(uint token) {
			if (MetaDataToken.TypeFromToken(token) != MetaDataTokenType.ModuleRef)
				throw new ArgumentException("token must be a module reference", "token");

			foreach (ModuleReferenceInfo info in ModuleReferences) {
				if (info.Token == token)
					return info;
			}

			return null;
		}
		internal CustomAttributeInfo GetCustomAttribute(uint token) {
			if (m_CustomAttributes == null)
				LoadCustomAttributes();

			// RIDs are one-based. A token with RID 3 reads index 2, and a RID past the table end
			// throws.
			return m_CustomAttributes[MetaDataToken.RidFromToken(token) - 1];
		}
		/// <summary>
		/// TypeRef and TypeDef tokens are served from cached arrays. Any other token kind gets a
		/// new TypeInfo from TypeInfo.New on every call.
		/// </summary>
		internal TypeInfo GetType(uint token) {
			uint type = MetaDataToken.TypeFromToken(token);
			switch (type) {
				case MetaDataTokenType.TypeRef:
					if (m_TypeRefs == null)
						LoadTypeRefs();
					return m_TypeRefs[MetaDataToken.RidFromToken(token) - 1];

				case MetaDataTokenType.TypeDef:
					// This works because TypeDefs fill the front of Types. Exported types behind
					// them are never reached by a token here.
					return Types[MetaDataToken.RidFromToken(token) - 1];
			}

			return TypeInfo.New(Scope, token, this);
		}
		internal TypeInfo GetType(string name) {
			return GetType(name, null);
		}
		/// <summary>
		/// Splits at the last dot. "System.Collections.Hashtable" adds namespace
		/// "System.Collections" to options and compares "Hashtable" with each type's NestedName.
		/// The namespace is added to the caller's options object and stays on it after the call.
		/// </summary>
		internal TypeInfo GetType(string name, TypeMatchOptions options) {
			if (name == null)
				throw new ArgumentNullException("name");
			if (name.Length == 0)
				throw new ArgumentException("Argument cannot be an empty string.", "name");
			// A null options argument is replaced by a fresh default TypeMatchOptions.
			if (options == null)
				options = new TypeMatchOptions();

			string typeName = name;

			int last = typeName.LastIndexOf('.');
			if (last >= 0) {
				options.AddNamespace(name.Substring(0, last));
				typeName = typeName.Substring(last + 1);
			}

			foreach (TypeInfo type in Types) {
				if (type != null && options.MatchesType(type) && type.NestedName == typeName)
					return type;
			}

			return null;
		}
		internal TypeInfo[] GetTypes() {
			return GetTypes(null);
		}
		/// <summary>
		/// Returns every entry of Types that options accepts, as a new array; an empty array when
		/// none match.
		/// </summary>
		internal TypeInfo[] GetTypes(TypeMatchOptions options) {
			if (options == null)
				options = new TypeMatchOptions();

			ArrayList list = MemoryHelper.RequestArrayList();
			try {
				foreach (TypeInfo type in Types) {
					if (options.MatchesType(type))
						list.Add(type);
				}
				return (TypeInfo[])list.ToArray(typeof(TypeInfo));
			}
			finally {
				MemoryHelper.ReleaseArrayList(list);
			}
		}

		private Hashtable TypeInfoHash {
			get {
				if (_TypeInfoHash == null)
					_TypeInfoHash = new Hashtable();
				return _TypeInfoHash;
			}
		}

		/// <summary>
		/// The reference, field, method and type properties below share one pattern: load on the
		/// first read, then return the cached array.
		/// </summary>
		internal AssemblyReferenceInfo[] AssemblyReferences {
			get {
				if (m_AssemblyReferences == null)
					LoadAssemblyReferences();

				return m_AssemblyReferences;
			}
		}
		internal ModuleReferenceInfo[] ModuleReferences {
			get {
				if (m_ModuleReferences == null)
					LoadModuleReferences();

				return m_ModuleReferences;
			}
		}
		internal FieldInfo[] GlobalFields {
			get {
				if (m_GlobalFields == null)
					LoadGlobalFields();

				return m_GlobalFields;
			}
		}
		internal MethodInfo[] GlobalMethods {
			get {
				if (m_GlobalMethods == null)
					LoadGlobalMethods();

				return m_GlobalMethods;
			}
		}
		/// <summary>
		/// TypeDefs followed by exported types; slots for null table rows remain null.
		/// </summary>
		internal TypeInfo[] Types {
			get {
				if (m_TypeDefs == null)
					LoadTypeDefs();

				return m_TypeDefs;
			}
		}

		public override void BuildDisplayText(System.Text.StringBuilder builder, DisplayTextOptions options) {
			builder.Append(Name);
		}
		/// <summary>
		/// The clone shares Scope and Token but starts with empty caches. Its constructor points
		/// the shared row's ParentInfo at the clone.
		/// </summary>
		public ModuleInfo Clone(AssemblyInfo assembly) {
			return new ModuleInfo(Scope, Token, assembly);
		}

		public override string Name {
			get { return m_Row.Name; }
		}

		/// <summary>
		/// The IModuleInfo members from here on forward to the internal methods and properties of
		/// the same names.
		/// </summary>
		IFieldInfo IModuleInfo.FindField(FieldPredicate predicate)
		{
			return this.FindField(predicate);
		}

		IFieldInfo[] IModuleInfo.FindAllFields(FieldPredicate predicate)
		{
			return this.FindAllFields(predicate);
		}

		IFieldInfo IModuleInfo.FindLastField(FieldPredicate predicate)
		{
			return this.FindLastField(predicate);
		}

		IMethodInfo IModuleInfo.FindMethod(MethodPredicate predicate)
		{
			return this.FindMethod(predicate);
		}

		IMethodInfo[] IModuleInfo.FindAllMethods(MethodPredicate predicate)
		{
			return this.FindAllMethods(predicate);
		}

		IMethodInfo IModuleInfo.FindLastMethod(MethodPredicate predicate)
		{
			return this.FindLastMethod(predicate);
		}

		ITypeInfo IModuleInfo.FindType(TypePredicate predicate)
		{
			return this.FindType(predicate);
		}

		ITypeInfo[] IModuleInfo.FindAllTypes(TypePredicate predicate)
		{
			return this.FindAllTypes(predicate);
		}

		ITypeInfo IModuleInfo.FindLastType(TypePredicate predicate)
		{
			return this.FindLastType(predicate);
		}

		ITypeInfo IModuleInfo.GetType(string name)
		{
			return this.GetType(name);
		}

		ITypeInfo IModuleInfo.GetType(string name, TypeMatchOptions options)
		{
			return this.GetType(name, options);
		}

		ITypeInfo[] IModuleInfo.GetTypes()
		{
			return this.GetTypes();
		}

		ITypeInfo[] IModuleInfo.GetTypes(TypeMatchOptions options)
		{
			return this.GetTypes(options);
		}

		/// <summary>
		/// Read from the module row on each access.
		/// </summary>
		public Guid MVID {
			get { return m_Row.MVID; }
		}

		IAssemblyReferenceInfo[] IModuleInfo.AssemblyReferences {
			get { return AssemblyReferences; }
		}

		IModuleReferenceInfo[] IModuleInfo.ModuleReferences {
			get { return ModuleReferences; }
		}

		IFieldInfo[] IModuleInfo.GlobalFields {
			get { return GlobalFields; }
		}

		IMethodInfo[] IModuleInfo.GlobalMethods {
			get { return GlobalMethods; }
		}

		ITypeInfo[] IModuleInfo.Types {
			get { return Types; }
		}
	}
}
