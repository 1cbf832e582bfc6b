using System.ComponentModel;
using System.Configuration.Assemblies;
namespace DevExpress.ZenmeRix.MetaData {
	public interface IAssemblyInfo : IMetaDataInfo {
		ITypeInfo[] GetTypes();
		ITypeInfo[] GetTypes(TypeMatchOptions options);
		ITypeInfo GetExportedType(string name);
		ITypeInfo[] GetExportedTypes();
		ITypeInfo FindType(TypePredicate predicate);
		ITypeInfo[] FindAllTypes(TypePredicate predicate);
		ITypeInfo FindLastType(TypePredicate predicate);
		ITypeInfo GetType(string name);
		ITypeInfo GetType(string name, TypeMatchOptions options);
		IModuleInfo GetModule(string name);
		System.Version Version { get; }
		System.Globalization.CultureInfo Culture { get; }
		byte[] PublicKeyToken { get; }
		string FullName { get; }
		AssemblyHashAlgorithm HashAlgorithm { get; }
		byte[] PublicKey { get; }
		IModuleInfo[] Modules { get; }
		IFileInfo[] Files { get; }
		IManifestResourceInfo[] ManifestResources { get; }
		[EditorBrowsable(EditorBrowsableState.Never)]
		void SetModule(byte[] bytes, ScopeOptions options, IAssemblyResolver assemblyResolver, bool hasInternalVisibleAttribute);
	}
}
