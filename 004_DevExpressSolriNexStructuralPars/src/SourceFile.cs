namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The root node of a parsed file in the full source tree: the path it was read from and the
	/// project it belongs to.
	/// </summary>
	public class SourceFile : LanguageElement, ISourceFile {
		private string _FilePath;
		private IProjectElement _Project;
		public SourceFile(string filePath) {
			_FilePath = filePath;
			Name = filePath;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.SourceFile; }
		}
		public string FilePath {
			get { return _FilePath; }
		}
		/// <summary>
		/// The project the file was assigned to; otherwise the project it sits in.
		/// </summary>
		public new IProjectElement Project {
			get { return _Project ?? base.Project; }
		}
		public void AssignProject(IProjectElement project) {
			_Project = project;
		}
	}
}
