/*
 * Type description covering names, base type and interfaces, nesting, visibility, shape flags such
 * as array, pointer and by-ref with the element type, and kind flags such as class, enum, delegate
 * and interface. Events, fields, methods and properties are exposed as arrays and through Find,
 * FindAll and FindLast searches taking a predicate delegate, FindAll returning an array. Generic
 * state covers the definition, whether the type is a generic parameter, and its parameter index.
 */
namespace DevExpress.ZenmeRix.MetaData {
	public interface ITypeInfo : IMetaDataInfo, IAssemblyItem, IModuleItem, IGenericsSupporter, IAttributeSupporter {
		string Namespace { get; }
		string FullName { get; }
		string FullyQualifiedName { get; }
		ITypeInfo BaseType { get; }
		/// <summary>
		/// Interfaces are offered both as a method and as a property, each returning an array.
		/// </summary>
		ITypeInfo[] GetInterfaces();
		ITypeInfo[] Interfaces { get; }
		bool IsNested { get; }
		ITypeInfo ParentType { get; }
		string NestedName { get; }
		Visibility Visibility { get; }
		bool IsArray { get; }
		bool IsByRef { get; }
		bool IsPointer { get; }
		bool HasElementType { get; }
		ITypeInfo ElementType { get; }
		/// <summary>
		/// Takes the base type as a name string, not as a type object.
		/// </summary>
		bool IsSubclassOf(string typeName);
		bool IsClass { get; }
		bool IsDelegate { get; }
		bool IsEnum { get; }
		bool IsInterface { get; }
		bool IsValueType { get; }
		bool IsVBModule { get; }
		bool IsAbstract { get; }
		bool IsSealed { get; }
		bool IsImport { get; }
		IEventInfo FindEvent(EventPredicate predicate);
		IEventInfo[] FindAllEvents(EventPredicate predicate);
		IEventInfo FindLastEvent(EventPredicate predicate);
		IFieldInfo FindField(FieldPredicate predicate);
		IFieldInfo[] FindAllFields(FieldPredicate predicate);
		IFieldInfo FindLastField(FieldPredicate predicate);
		IMethodInfo FindMethod(MethodPredicate predicate);
		IMethodInfo[] FindAllMethods(MethodPredicate predicate);
		IMethodInfo FindLastMethod(MethodPredicate predicate);
		IPropertyInfo FindProperty(PropertyPredicate predicate);
		IPropertyInfo[] FindAllProperties(PropertyPredicate predicate);
		IPropertyInfo FindLastProperty(PropertyPredicate predicate);
		IFieldInfo[] Fields { get; }
		IMethodInfo[] Methods { get; }
		IPropertyInfo[] Properties { get; }
		IEventInfo[] Events { get; }
		/// <summary>
		/// Links a constructed generic type to its definition.
		/// </summary>
		ITypeInfo GenericDefinition { get; }
		bool IsGenericParameter { get; }
		int GenericParameterIndex { get; }
		bool DeclaresExtensionMethods { get; }
	}
}
