/*
 * Module of an assembly, with its MVID, references to other assemblies and modules, global fields
 * and methods, and its types. Fields, methods and types each have Find, FindAll and FindLast
 * searches taking a predicate delegate; FindAll returns an array, the others a single item.
 */
using System;
namespace DevExpress.ZenmeRix.MetaData {
	public interface IModuleInfo : IMetaDataInfo, IAssemblyItem {
		Guid MVID { get; }
		IAssemblyReferenceInfo[] AssemblyReferences { get; }
		IModuleReferenceInfo[] ModuleReferences { get; }
		IFieldInfo[] GlobalFields { get; }
		IMethodInfo[] GlobalMethods { get; }
		ITypeInfo[] Types { get; }
		IFieldInfo FindField(FieldPredicate predicate);
		IFieldInfo[] FindAllFields(FieldPredicate predicate);
		IFieldInfo FindLastField(FieldPredicate predicate);
		IMethodInfo FindMethod(MethodPredicate predicate);
		IMethodInfo[] FindAllMethods(MethodPredicate predicate);
		IMethodInfo FindLastMethod(MethodPredicate predicate);
		ITypeInfo FindType(TypePredicate predicate);
		ITypeInfo[] FindAllTypes(TypePredicate predicate);
		ITypeInfo FindLastType(TypePredicate predicate);
		/// <summary>
		/// Name lookups, like GetTypes, have an overload taking TypeMatchOptions.
		/// </summary>
		ITypeInfo GetType(string name);
		ITypeInfo GetType(string name, TypeMatchOptions options);
		ITypeInfo[] GetTypes();
		ITypeInfo[] GetTypes(TypeMatchOptions options);
	}
}
