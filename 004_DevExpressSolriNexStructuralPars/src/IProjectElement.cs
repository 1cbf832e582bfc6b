/*
 * Declares what the rest of the parser can ask of a project: its settings, its files on disk, and
 * lookups by name. Disk files can be found by path or by another file, synchronized against a
 * given SourceFile, and released one at a time or all at once. Most lookups come as overload
 * families. Each longer form adds an explicit flag, such as whether to search referenced
 * assemblies, whether to cache, or whether to match case. The shorter forms take none of these
 * flags.
 */
using System.Collections.Specialized;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A project of the solution: its language and options, its files on disk, and lookups of
	/// elements by name in its sources, its namespaces and its referenced assemblies.
	/// ProjectElement is its implementation.
	/// </summary>
	public partial interface IProjectElement : IElement {
		bool HasRootNamespace { get; }
		string RootNamespace { get; }
		ISolutionElement Solution { get; }
		string FilePath { get; }
		string AssemblyName { get; }
		string Language { get; }
		bool IsCaseSensitiveLanguage { get; }
		bool SupportsRootNamespace { get; }
		bool NotImportStdLib { get; }
		bool HasNativeCompileOptions { get; }
		bool CanUseAspImportedNamespaces { get; }
		FrameworkVersion TargetFramework { get; }
		StringCollection ImportedNamespaces { get; }
		string[] FriendAssemblyNames { get; }
		IProjectSourceModelCache SourceModel { get; }

		/// <summary>
		/// Returns the project's files as a collection.
		/// </summary>
		ISourceFileCollection GetAllFiles();
		/// <summary>
		/// The files on disk whose text holds the name (or one of the names), with the lines where it stands.
		/// </summary>
		FilteredSourceFile[] FilterDiskFiles(string name);
		FilteredSourceFile[] FilterDiskFiles(StringCollection names);
		ISourceFile FindDiskFile(string path);
		ISourceFile FindDiskFile(ISourceFile file);
		/// <summary>
		/// Unlike the Find methods, this method and ReleaseDiskFile work with the concrete
		/// SourceFile type rather than ISourceFile.
		/// </summary>
		SourceFile SynchronizeDiskFile(string path, SourceFile file);
		void ReleaseDiskFile(SourceFile file);
		void ReleaseAllDiskFiles();
		StringCollection GetFileImportedNamespaces(ISourceFile file);

		IElement GetParent(LanguageElementType languageElementType);
		/// <summary>
		/// The overloads add flags step by step: first caseSensitive alone, then searchInAssemblies
		/// and cache, then all three.
		/// </summary>
		IElement FindElementByFullName(string fullName);
		IElement FindElementByFullName(string fullName, bool caseSensitive);
		IElement FindElementByFullName(string fullName, bool searchInAssemblies, bool cache);
		IElement FindElementByFullName(string fullName, bool searchInAssemblies, bool cache, bool caseSensitive);
		/// <summary>
		/// Takes the same searchInAssemblies and cache flags as FindElementByFullName, but has no
		/// case-sensitivity form.
		/// </summary>
		IElement FindTypeOrNamespaceByFullName(string fullName, bool searchInAssemblies, bool cache);
		/// <summary>
		/// The short form passes no cache or case flag, and the long form takes both.
		/// </summary>
		IElement FindByFullNameInsideAssemblies(string fullName);
		IElement FindByFullNameInsideAssemblies(string fullName, bool cache, bool caseSensitive);
		/// <summary>
		/// In each pair of these lookups, the longer form adds an explicit case-sensitivity flag.
		/// </summary>
		IElement FindElementInsideDefaultNamespace(string name);
		IElement FindElementInsideDefaultNamespace(string name, bool isCaseSensitive);
		IElement FindElementInsideNamespace(string namespaceFullName, string name);
		IElement FindElementInsideNamespace(string namespaceFullName, string name, bool isCaseSensitive);
		IElement FindElementInsideParentNamespace(string namespaceFullName, string name);
		IElement FindElementInsideParentNamespace(string namespaceFullName, string name, bool isCaseSensitive);
		/// <summary>
		/// Starts from an element instead of a namespace name.
		/// </summary>
		IElement FindElementInsideParentNamespace(IElement start, string name);
		IElement FindElementInsideIncludes(string filePath, string name);
		IElementCollection FindAllAssembliesByAlias(string alias);
		IElementCollection FindExtensionMethods(string nameSpace, string name, bool isCaseSensitive);
		IElementCollection GetModuleMembers(string name);
		/// <summary>
		/// Both CSS lookups are limited to one file and take an ancestor name along with the class
		/// name or id.
		/// </summary>
		IElementCollection FindCssStylesByClassName(ISourceFile file, string styleName, string ancestorName);
		IElementCollection FindCssStylesById(ISourceFile file, string id, string ancestorName);
		IElementFilter GetDirectlyVisibleMembersFilter();

		/// <summary>
		/// The overloads that take an IElement use that element as context alongside the name.
		/// </summary>
		string GetFullTypeName(string name);
		string GetFullTypeName(IElement element, string name);
		bool IsBuiltInType(string name);
		bool IsBuiltInType(IElement element, string name);
		bool IsCaseSensitive(IElement element);
	}
}
