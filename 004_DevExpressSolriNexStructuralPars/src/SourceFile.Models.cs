namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// What the file models derived from a source file (a project's symbols, an assembly's
	/// metadata) do in their own way; a parsed file holds its symbols in memory.
	/// </summary>
	public partial class SourceFile {
		/// <summary>
		/// For the models that have no file of their own.
		/// </summary>
		protected SourceFile()
			: this(string.Empty) {
		}
		/// <summary>
		/// The assemblies the model's InternalsVisibleTo attributes let see its internals; null
		/// when the file names none.
		/// </summary>
		public virtual string[] FriendAssemblyNames {
			get { return null; }
		}
		/// <summary>
		/// Loads the symbols a model keeps in a cache on disk; a parsed file has nothing to load.
		/// </summary>
		public virtual void LoadCache() {
		}
		/// <summary>
		/// The symbols are out of date (the file or assembly changed): they are built again when
		/// next asked for.
		/// </summary>
		public virtual void Invalidate() {
			SymbolsBuilt = false;
		}
		/// <summary>
		/// Builds the symbols of the project the model stands for; a parsed file's symbols are its
		/// nodes.
		/// </summary>
		public virtual void BuildProjectSymbols() {
			SymbolsBuilt = true;
		}
	}
}
