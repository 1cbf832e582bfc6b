namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An element that stands for a file on disk (a project, an assembly reference): FilePath is
	/// the file's full path.
	/// </summary>
	public abstract class PathElement : LanguageElement {
		private string _FilePath = string.Empty;
		public string FilePath {
			get { return _FilePath; }
		}
		public void SetFilePath(string filePath) {
			_FilePath = filePath ?? string.Empty;
		}
		protected override void CloneDataFrom(BaseElement source, ElementCloneOptions options) {
			base.CloneDataFrom(source, options);
			PathElement element = source as PathElement;
			if(element != null)
				_FilePath = element._FilePath;
		}
	}
}
