/*
 * Presents a type-reference metadata row as a type descriptor. Names come straight from the row
 * and its chain of enclosing type-reference rows. Most other members forward to the type the
 * reference resolves to. Resolution walks the resolution-scope chain to its base scope, then looks
 * the full name up in the referenced assembly, the referenced module or the current module. When
 * nothing is resolved, the forwarding members return null, false or NotReferenceable instead of
 * throwing.
 */
using System;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Configuration.Assemblies;
using DevExpress.ZenmeRix.MetaData;


using DevExpress.ZenmeRix.MetaData.Conversion;

using DevExpress.ZenmeRix.MetaData.Interop;
using System.Text;
using System.Security.Permissions;
using DevExpress.ZenmeRix.MetaData.Internal.Signatures;
using DevExpress.ZenmeRix.MetaData.Internal.Rows;
using DevExpress.ZenmeRix.MetaData.Internal.Blobs;
namespace DevExpress.ZenmeRix.MetaData.Internal.Info {
	internal class TypeRefInfo : TypeInfo  {
		/// <summary>
		/// The type-reference row this object describes; both constructors point the row's
		/// ParentInfo back at this instance.
		/// </summary>
		private MetaDataTypeRefRow m_Row;
		/// <summary>
		/// Cache for ResolvedType. It stays null while unresolved, so a resolution that yields null
		/// is attempted again on every later access.
		/// </summary>
		private ITypeInfo m_ResolvedType;
		#region construction
		/// <summary>
		/// Looks the row up by token; the cast throws InvalidCastException if the token names a row
		/// of another table.
		/// </summary>
		public TypeRefInfo(MetaDataScope scope, uint token, ModuleInfo module) : base(scope, token, module) {
			m_Row = (MetaDataTypeRefRow) this.Scope.FindRowByToken(token);
			m_Row.ParentInfo = this;
		}
		public TypeRefInfo(MetaDataScope scope, MetaDataTableRow row, ModuleInfo module) : base (scope, row, module) {
			m_Row = (MetaDataTypeRefRow) row;
			m_Row.ParentInfo = this;
		}

		#endregion construction
		#region TypeInfo overrides
		/// <summary>
		/// Returns the text after the last dot, for example "System.Collections.ArrayList" gives
		/// "ArrayList"; a name without a dot is returned whole.
		/// </summary>
		private string GetName() {
			int i = m_Row.Name.LastIndexOf('.');
			if (i >= 0)	
				return m_Row.Name.Substring(i + 1);
			return m_Row.Name;
		}
		/// <summary>
		/// A nested reference takes its namespace from the enclosing type; otherwise the text
		/// before the last dot is used, for example "System.IO.Path" gives "System.IO", and a name
		/// without a dot gives an empty string.
		/// </summary>
		private string GetNamespace() {
			if (this.IsNested && this.ParentType != null) {
				return this.ParentType.Namespace;
			}
			int i = m_Row.Name.LastIndexOf('.');
			if (i >= 0)
				return m_Row.Name.Substring(0, i);
			return String.Empty;
		}
		/// <summary>
		/// Builds the name by walking outward while the resolution scope is another type-reference
		/// row, prepending each enclosing name with '+'. For example, row "Inner" whose scope is
		/// row "Outer", whose scope is an assembly reference, gives "Outer+Inner".
		/// </summary>
		private string GetNestedName() {
			string result = m_Row.Name;
			uint scope = m_Row.ResolutionScope;
			while (MetaDataToken.TypeFromToken(scope) == (uint) MetaDataTableType.MetaDataTypeRef) {
				MetaDataTypeRefRow row = (MetaDataTypeRefRow) Scope.FindRowByToken(scope);
				result = row.Name + "+" + result;
				scope = row.ResolutionScope;
			}
			return result;
		}
		private string GetFullName() {
			uint baseScope;
			// Uses the same outward walk as GetNestedName and discards the base scope.
			return GetFullNameAndBaseScope(m_Row, out baseScope, this.Scope);
		}
		/// <summary>
		/// Performs the same '+'-joined walk as GetNestedName and also reports, through baseScope,
		/// the first token in the chain that is not a type-reference row. ResolveType needs that
		/// token to know where to look.
		/// </summary>
		private static string GetFullNameAndBaseScope(MetaDataTypeRefRow row, out uint baseScope, MetaDataScope scope) {
			if (row == null)
				throw new ArgumentNullException("row");
			string result = row.Name;
			uint rScope = row.ResolutionScope;
			while (MetaDataToken.TypeFromToken(rScope) == (uint) MetaDataTableType.MetaDataTypeRef) {
				MetaDataTypeRefRow r = (MetaDataTypeRefRow) scope.FindRowByToken(rScope);
				result = r.Name + "+" + result;
				rScope = r.ResolutionScope;
			}
			// The token that ended the loop: a module, module reference, assembly reference or
			// some other scope kind.
			baseScope = rScope;
			return result;
		}
		/// <summary>
		/// The row's own scope cannot be used directly for nested references, so the walk to the
		/// base scope comes first. Each successful branch then passes the '+'-joined full name and
		/// the same match options to a GetType lookup.
		/// </summary>
		private ITypeInfo ResolveType() {
			// determine the base resolution scope (ie: Module, ModuleRef or AssemblyRef)
			uint baseScope;
			string fullName = GetFullNameAndBaseScope(m_Row, out baseScope, this.Scope);
			TypeMatchOptions options = new TypeMatchOptions();
			options.Assembly = true;
			options.Family = true;
			options.FamilyAndAssembly = true;
			options.FamilyOrAssembly = true;
			options.Private = true;
			uint type = MetaDataToken.TypeFromToken(baseScope);
			// When assembly references are not loaded, module references and unexpected scope
			// kinds yield null, and assembly references yield a placeholder.
			bool loaded = this.Scope.IsAssemblyReferencesLoaded;
			if (type == (uint) MetaDataTableType.MetaDataAssemblyRef) {
				// Row ids in tokens start at 1 while the reference list is indexed from 0, so rid
				// 1 maps to index 0.
				uint rid = MetaDataToken.RidFromToken(baseScope) - 1;
				AssemblyReferenceInfo refInfo = this.Scope.Module.AssemblyReferences[rid];
				// mscorlib is resolved even when the other assembly references are not loaded.
				if (loaded || refInfo.Name == "mscorlib") {
					AssemblyInfo assemblyInfo = refInfo.Resolve();
					if (assemblyInfo == null) 
						throw new MetaDataException("Could not resolve assembly, '{0}'", refInfo.FullName);
					// Exported types are checked first; only when none matches does the lookup
					// fall back to GetType with the options above.
					TypeInfo result = assemblyInfo.GetExportedType(fullName);
					if (result != null)
						return result;
					return assemblyInfo.GetType(fullName, options);
				}
				// Stands in for the type when its assembly is not resolved, so callers still get a
				// non-null result.
				return new UnresolvedTypeInfo(refInfo, this);
			} else if (type == (uint) MetaDataTableType.MetaDataModuleRef) {
				// When references are not loaded, this branch falls through to the final return
				// null.
				if (loaded) {
					uint rid = MetaDataToken.RidFromToken(baseScope) - 1;
					ModuleReferenceInfo refInfo = this.Scope.Module.ModuleReferences[rid];
					ModuleInfo moduleInfo = refInfo.Resolve();
					if (moduleInfo == null) {
						throw new MetaDataException("Could not resolve module, '{0}'", refInfo.Name);
					}
					return moduleInfo.GetType(fullName, options);
				}
			} else if (type == (uint) MetaDataTableType.MetaDataModule) {
				// The base scope is the current module, so the type is looked up in the module
				// that holds this reference.
				return this.Scope.Module.GetType(fullName, options);
			} else if (loaded) {
				throw new MetaDataException("Expected assembly reference token but was '0x{0}'", baseScope.ToString("x8"));
			}
			return null;
		}

		/// <summary>
		/// Reports the assembly of the resolved target, not the one holding this reference, and
		/// returns null while unresolved.
		/// </summary>
		protected override IAssemblyInfo GetAssembly() {
			if (this.ResolvedType == null)
				return null;
			return this.ResolvedType.Assembly;
		}
		protected override IModuleInfo GetModule() {
			if (this.ResolvedType == null)
				return null;
			return this.ResolvedType.Module;
		}
		/// <summary>
		/// Resolves on first use and caches any non-null result; every member that needs more than
		/// the row's name goes through here.
		/// </summary>
		private ITypeInfo ResolvedType {
			get {
				if (m_ResolvedType == null)
					m_ResolvedType = ResolveType();
				return m_ResolvedType;
			}
		}
		#endregion TypeInfo overrides
		#region IDisplayableItem Members
		/// <summary>
		/// Writes nothing when the reference is unresolved, or when the resolved object is not a
		/// TypeInfo.
		/// </summary>
		public override void BuildDisplayText(StringBuilder builder, DisplayTextOptions options) {
			if (this.ResolvedType == null)
				return;
			TypeInfo tinfo = this.ResolvedType as TypeInfo;
			if (tinfo == null)
				return;
			tinfo.BuildDisplayText(builder, options);
		}

		#endregion

		#region ISearchSupporter Members


		/// <summary>
		/// Each search method forwards to the resolved type. While unresolved, the FindAll variants
		/// also return null, not an empty array.
		/// </summary>
		public override IEventInfo FindEvent(EventPredicate predicate) {
			if (this.ResolvedType == null)
				return null;
			return this.ResolvedType.FindEvent(predicate);
		}
		public override IEventInfo[] FindAllEvents(EventPredicate predicate) {
			if (this.ResolvedType == null)
				return null;
			return this.ResolvedType.FindAllEvents(predicate);
		}
		public override IEventInfo FindLastEvent(EventPredicate predicate) {
			if (this.ResolvedType == null)
				return null;
			return this.ResolvedType.FindLastEvent(predicate);
		}

		public override IFieldInfo FindField(FieldPredicate predicate) {
			if (this.ResolvedType == null)
				return null;
			return this.ResolvedType.FindField(predicate);
		}
		public override IFieldInfo[] FindAllFields(FieldPredicate predicate) {
			if (this.ResolvedType == null)
				return null;
			return this.ResolvedType.FindAllFields(predicate);

		}
		public override IFieldInfo FindLastField(FieldPredicate predicate) {
			if (this.ResolvedType == null)
				return null;
			return this.ResolvedType.FindLastField(predicate);
		}
		
		public override IMethodInfo FindMethod(MethodPredicate predicate) {
			if (this.ResolvedType == null)
				return null;
			return this.ResolvedType.FindMethod(predicate);
		}
		public override IMethodInfo[] FindAllMethods(MethodPredicate predicate) {
			if (this.ResolvedType == null)
				return null;
			return this.ResolvedType.FindAllMethods(predicate);
		}
		public override IMethodInfo FindLastMethod(MethodPredicate predicate) {
			if (this.ResolvedType == null)
				return null;
			return this.ResolvedType.FindLastMethod(predicate);
		}

		public override IPropertyInfo FindProperty(PropertyPredicate predicate) {
			if (this.ResolvedType == null)
				return null;
			return this.ResolvedType.FindProperty(predicate);
		}
		public override IPropertyInfo[] FindAllProperties(PropertyPredicate predicate) {
			if (this.ResolvedType == null)
				return null;
			return this.ResolvedType.FindAllProperties(predicate);
		}
		public override IPropertyInfo FindLastProperty(PropertyPredicate predicate) {
			if (this.ResolvedType == null)
				return null;
			return this.ResolvedType.FindLastProperty(predicate);
		}

		#endregion

		
		#region IAttributeSupport Members

		/// <summary>
		/// Attributes come from the resolved type. Null or false is returned while unresolved.
		/// </summary>
		public override ICustomAttributeInfo[] GetCustomAttributes(bool inherited) {
			if (this.ResolvedType == null)
				return null;
			return this.ResolvedType.GetCustomAttributes(inherited);
		}
		public override bool IsDefined(string attribute, bool inherited) {
			if (this.ResolvedType == null)
				return false;
			return this.ResolvedType.IsDefined(attribute, inherited);
		}

		#endregion IAttributeSupport Members
		#region IGenericsSupporter Members

		public override ITypeInfo GenericDefinition {
			get { 
				if (this.ResolvedType == null)
					return null;
				return this.ResolvedType.GenericDefinition;
			}
		}

		public override bool IsGeneric {
			// Decided from the row name alone, without resolving: any backtick, as in "List`1",
			// makes the reference generic.
			get { return m_Row.Name.LastIndexOf('`') >= 0; }
		}

		public override bool IsGenericDefinition {
			get { 
				if (this.ResolvedType == null)
					return false;
				return this.ResolvedType.IsGenericDefinition;
			}
		}
		public override bool HasGenericParameters {
			get { 
				if (this.ResolvedType == null)
					return false;
				return this.ResolvedType.HasGenericParameters;
			}
		}
		public override ITypeInfo[] GenericArguments {
			get { 
				if (this.ResolvedType == null)
					return null;
				return this.ResolvedType.GenericArguments;
			}
		}

		/// <summary>
		/// Requires the resolved object to be a TypeInfo, because GetGenericArgument is called on
		/// that class; otherwise null is returned.
		/// </summary>
		public override ITypeInfo GetGenericArgument(int index) {
			if (this.ResolvedType == null)
				return null;
			TypeInfo tinfo = this.ResolvedType as TypeInfo;
			if (tinfo == null)
				return null;
			return tinfo.GetGenericArgument(index);
		}


		#endregion IGenericsSupporter Members
		#region ITypeInfo Members

		/// <summary>
		/// Name, Namespace, FullName and NestedName are computed from metadata rows only and never
		/// trigger resolution.
		/// </summary>
		public override string Name {
			get { return this.GetName(); }
		}
		public override string Namespace {
			get { return this.GetNamespace(); }
		}
		public override string FullName {
			get { return this.GetFullName(); }
		}
		public override string FullyQualifiedName {
			get { 
				if (this.ResolvedType == null)
					return null;
				return this.ResolvedType.FullyQualifiedName; 
			}
		}
		public override ITypeInfo BaseType {
			get { 
				if (this.ResolvedType == null)
					return null;
				return this.ResolvedType.BaseType;
			}
		}
		public override ITypeInfo[] Interfaces {
			get { 
				if (this.ResolvedType == null)
					return null;
				return this.ResolvedType.Interfaces; 
			}
		}
		public override ITypeInfo[] GetInterfaces() {
			if (this.ResolvedType == null)
				return null;
			return this.ResolvedType.GetInterfaces(); 
		}
		public override bool IsSubclassOf(string typeName) {
			if (this.ResolvedType == null)
				return false;
			return this.ResolvedType.IsSubclassOf(typeName);
		}
		public override bool IsNested {
			// Nested exactly when the resolution scope token points into the type-reference table.
			get { return MetaDataToken.TypeFromToken(m_Row.ResolutionScope) == (uint) MetaDataTableType.MetaDataTypeRef; }
		}
		public override ITypeInfo ParentType {
			get {
				if (MetaDataToken.TypeFromToken(m_Row.ResolutionScope) != (uint) MetaDataTableType.MetaDataTypeRef)
					return null;
				// Asks the module for the type behind the enclosing row's token, so the parent
				// comes from the module rather than from resolution.
				return this.Module.GetType(m_Row.ResolutionScope);
			}
		}
		public override string NestedName {
			get { return this.GetNestedName(); }
		}
		public override Visibility Visibility {
			get { 
				// An unresolved reference is reported as NotReferenceable.
				if (this.ResolvedType == null)
					return Visibility.NotReferenceable;
				return this.ResolvedType.Visibility;
			}
		}
		/// <summary>
		/// A type-reference row never describes an array, by-ref or pointer type, so these members
		/// and ElementType are constant.
		/// </summary>
		public override bool IsArray {
			get { return false; }
		}
		public override bool IsByRef {
			get { return false; }
		}
		public override bool IsPointer {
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
				if (this.ResolvedType == null)
					return false;
				return this.ResolvedType.IsClass;
			}
		}
		public override bool IsDelegate {
			get { 
				if (this.ResolvedType == null)
					return false;
				return this.ResolvedType.IsDelegate; 
			}
		}
		public override bool IsEnum {
			get { 
				if (this.ResolvedType == null)
					return false;
				return this.ResolvedType.IsEnum; 
			}
		}
		public override bool IsInterface {
			get { 
				if (this.ResolvedType == null)
					return false;
				return this.ResolvedType.IsInterface; 
			}
		}
		public override bool IsValueType {
			get { 
				if (this.ResolvedType == null)
					return false;
				return this.ResolvedType.IsValueType; 
			}
		}
		public override bool IsVBModule {
			get { 
				if (this.ResolvedType == null)
					return false;
				return this.ResolvedType.IsVBModule; 
			}
		}
		public override bool IsAbstract {
			get { 
				if (this.ResolvedType == null)
					return false;
				return this.ResolvedType.IsAbstract;
			}
		}
		public override bool IsSealed {
			get { 
				if (this.ResolvedType == null)
					return false;
				return this.ResolvedType.IsSealed; 
			}
		}
		public override bool IsImport {
			get { 
				if (this.ResolvedType == null)
					return false;
				return this.ResolvedType.IsImport; 
			}
		}
		public override IFieldInfo[] Fields {
			get { 
				if (this.ResolvedType == null)
					return null;
				return this.ResolvedType.Fields;
			}
		}
		public override IMethodInfo[] Methods {
			get { 
				if (this.ResolvedType == null)
					return null;
				return this.ResolvedType.Methods; 
			}
		}
		public override IPropertyInfo[] Properties {
			get { 
				if (this.ResolvedType == null)
					return null;
				return this.ResolvedType.Properties;
			}
		}
		public override IEventInfo[] Events {
			get { 
				if (this.ResolvedType == null)
					return null;
				return this.ResolvedType.Events; 
			}
		}

		/// <summary>
		/// A type reference is never a generic parameter, so its index is the sentinel -1.
		/// </summary>
		public override bool IsGenericParameter {
			get {
				return false;
			}
		}

		public override int GenericParameterIndex {
			get { 
				return -1;
			}
		}

		public override bool DeclaresExtensionMethods {
			get {
				if (this.ResolvedType == null)
					return false;
				return this.ResolvedType.DeclaresExtensionMethods;
			}
		}
		#endregion ITypeInfo Members
	}

}
