namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The settings a resolver works with (ISourceTreeResolver.Options); SourceTreeResolverOptions
	/// loads and saves them.
	/// </summary>
	public interface ISourceTreeResolverOptions {
		bool SearchInAssemblies { get; set; }
		bool CacheElementsFromAssemblies { get; set; }
		bool ResolveAliases { get; set; }
		bool CanCreateLateBindingVariableDeclaration { get; set; }
	}
}
