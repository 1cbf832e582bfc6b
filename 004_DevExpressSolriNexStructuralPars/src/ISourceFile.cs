using System.Collections;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A source file of a project.
	/// </summary>
	public interface ISourceFile : IElement {
		IProjectElement Project { get; }
		/// <summary>
		/// The namespaces the file imports and the assemblies it names, by name.
		/// </summary>
		SortedList UsingList { get; }
		SortedList AssemblyList { get; }
		/// <summary>
		/// The aliases the file's using directives declare, by alias name.
		/// </summary>
		Hashtable AliasHash { get; }
		System.Collections.Specialized.NameValueCollection AliasList { get; }
		string AspPageBaseType { get; }
	}
}
