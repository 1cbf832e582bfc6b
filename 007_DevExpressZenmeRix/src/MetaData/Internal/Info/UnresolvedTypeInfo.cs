/*
 * Holds the names and nesting data of a type reference whose definition is not loaded, and answers
 * every type query from that alone. The constructor copies the name, namespace, nesting values and
 * parent type out of a TypeRefInfo, and wraps the AssemblyReferenceInfo in an
 * UnresolvedAssemblyInfo. The name properties, Assembly and display text report those copies.
 * Every other query gives a fixed answer: null for single lookups, MemoryHelper arrays for
 * collections, and false or zero for flags, whatever arguments are passed.
 */
using System.Text;

namespace DevExpress.ZenmeRix.MetaData.Internal.Info {

    internal class UnresolvedTypeInfo : ITypeInfo, IGenericResolver {

        #region Fields

        /// <summary>
        /// Created once in the constructor, so Assembly hands back the same wrapper object on every
        /// call.
        /// </summary>
        private UnresolvedAssemblyInfo _UnresolvedAssembly;
        private string _Name;
        private string _FullName;
        private string _Namespace;
        private bool _IsNested;
        private ITypeInfo _ParentType;
        private string _NestedName;

        #endregion

        #region Constructor

        /// <summary>
        /// Values are copied here, so later changes to typeRef's properties do not show up in this
        /// object.
        /// </summary>
        public UnresolvedTypeInfo(AssemblyReferenceInfo assemblyRef, TypeRefInfo typeRef) {
            _UnresolvedAssembly = new UnresolvedAssemblyInfo(assemblyRef);
            _Name = typeRef.Name;
            _FullName = typeRef.FullName;
            _Namespace = typeRef.Namespace;
            _IsNested = typeRef.IsNested;
            _ParentType = typeRef.ParentType;
            _NestedName = typeRef.NestedName;
        }

        #endregion

        #region Implementation

        private IAssemblyInfo GetAssembly() {
            return _UnresolvedAssembly;
        }

        #endregion

        #region IMetaDataInfo Members

		/// <summary>
		/// options is ignored, so every display text is just the full name. If _FullName is null,
		/// StringBuilder.Append(string) appends nothing and GetDisplayText returns an empty string.
		/// </summary>
		public void BuildDisplayText(StringBuilder builder, DisplayTextOptions options) {
			builder.Append(_FullName);
		}

        public string GetDisplayText() {
			return GetDisplayText(DisplayTextOptions.None);
        }

		/// <summary>
		/// Builds a new StringBuilder on each call, so each caller gets its own string.
		/// </summary>
		public string GetDisplayText(DisplayTextOptions options) {
			StringBuilder b = new StringBuilder();
			BuildDisplayText(b, options);
			return b.ToString();
		}

        #endregion

        #region ITypeInfo Members

        /// <summary>
        /// Any index, including negative or large ones, yields null without a range check.
        /// </summary>
        public ITypeInfo GetGenericArgument(int index) {
            return null;
        }

        public ICustomAttributeInfo[] GetCustomAttributes(bool inherited) {
            // The Find* lookups for a single member return null, while FindAll*,
            // GetCustomAttributes and the collection properties return MemoryHelper arrays instead
            // of null.
            return MemoryHelper.EmptyCustomAttributeArray;
        }

        public bool IsDefined(string attribute, bool inherited) {
            return false;
        }

        /// <summary>
        /// The predicate is never invoked, so a predicate with side effects does not run here.
        /// </summary>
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

		public ITypeInfo[] GetInterfaces() {
			return MemoryHelper.EmptyTypeArray;
		}

        /// <summary>
        /// False for every name, even this type's own full name.
        /// </summary>
        public bool IsSubclassOf(string typeName) {
            return false;
        }

        public string Name {
            get { return _Name; }
        }

        public string Namespace {
            get { return _Namespace; }
        }

        public string FullName {
            get { return _FullName; }
        }

        /// <summary>
        /// Same text as FullName, with no assembly part appended.
        /// </summary>
        public string FullyQualifiedName {
            get { return _FullName; }
        }

        public string NestedName {
            get { return _NestedName; }
        }

        public bool IsNested {
            get { return _IsNested; }
        }

        /// <summary>
        /// Passed through from the TypeRefInfo as given, so it may be a fully loaded type even
        /// though this one is not.
        /// </summary>
        public ITypeInfo ParentType {
            get { return _ParentType; }
        }

        public IAssemblyInfo Assembly {
            get { return GetAssembly(); }
        }

        public IModuleInfo Module {
            get { return null; }
        }

        public ITypeInfo GenericDefinition {
            get { return null; }
        }

        public bool IsGeneric {
            get { return false; }
        }

        public bool IsGenericDefinition {
            get { return false; }
        }

        public bool HasGenericParameters {
            get { return false; }
        }

        public ITypeInfo[] GenericArguments {
            get { return MemoryHelper.EmptyTypeArray; }
        }

        public ITypeInfo BaseType {
            get { return null; }
        }

		public ITypeInfo[] Interfaces {
			get { return MemoryHelper.EmptyTypeArray; }
		}

        /// <summary>
        /// Private is reported for every instance, whatever the reference's real access.
        /// </summary>
        public Visibility Visibility {
            get { return Visibility.Private; }
        }

        public bool IsArray {
            get { return false; }
        }

        public bool IsByRef {
            get { return false; }
        }

        public bool IsPointer {
            get { return false; }
        }

        public bool HasElementType {
            get { return false; }
        }

        public ITypeInfo ElementType {
            get { return null; }
        }

        /// <summary>
        /// All the kind tests (class, delegate, enum, interface, value type, module) are false, so
        /// code that classifies by these flags falls through every branch.
        /// </summary>
        public bool IsClass {
            get { return false; }
        }

        public bool IsDelegate {
            get { return false; }
        }

        public bool IsEnum {
            get { return false; }
        }

        public bool IsInterface {
            get { return false; }
        }

        public bool IsValueType {
            get { return false; }
        }

        public bool IsVBModule {
            get { return false; }
        }

        public bool IsAbstract {
            get { return false; }
        }

        public bool IsSealed {
            get { return false; }
        }

        public bool IsImport {
            get { return false; }
        }

        public IFieldInfo[] Fields {
            get { return MemoryHelper.EmptyFieldArray; }
        }

        public IMethodInfo[] Methods {
            get { return MemoryHelper.EmptyMethodArray; }
        }

        public IPropertyInfo[] Properties {
            get { return MemoryHelper.EmptyPropertyArray; }
        }

        public IEventInfo[] Events {
            get { return MemoryHelper.EmptyEventArray; }
        }

        public bool IsGenericParameter {
            get { return false; }
        }

        /// <summary>
        /// Reads 0 while IsGenericParameter is false, so callers must check the flag before
        /// trusting this index.
        /// </summary>
        public int GenericParameterIndex {
            get { return 0; }
        }

        public bool DeclaresExtensionMethods {
            get { return false; }
        }

        #endregion

    }
    
}
