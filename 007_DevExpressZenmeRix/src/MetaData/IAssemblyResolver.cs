/*
 * Finds assemblies by partial or full name; each lookup also has an overload taking ScopeOptions.
 */
namespace DevExpress.ZenmeRix.MetaData {
	public interface IAssemblyResolver {
		IAssemblyInfo ResolvePartial(string partialName);
		IAssemblyInfo ResolvePartial(string partialName, ScopeOptions options);
		IAssemblyInfo Resolve(string fullName);
		IAssemblyInfo Resolve(string fullName, ScopeOptions options);
	}
}
