using System.Collections.Specialized;

namespace DevExpress.SolriNex.StructuralParser {
	public partial interface IProjectElement {
		/// <summary>
		/// The project's symbols and caches.
		/// </summary>
		IProjectSourceModelCache SourceModel { get; }
		/// <summary>
		/// The project's files with the name (or any of the names) given.
		/// </summary>
		FilteredSourceFile[] FilterDiskFiles(string name);
		FilteredSourceFile[] FilterDiskFiles(StringCollection names);
	}
}
