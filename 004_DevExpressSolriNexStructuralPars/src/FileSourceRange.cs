namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A range of source text in a given file (a change made, a reference found).
	/// </summary>
	public class FileSourceRange {
		public FileSourceRange(SourceFile file, SourceRange range) {
			File = file;
			Range = range;
		}
		public SourceFile File { get; private set; }
		public SourceRange Range { get; set; }
		/// <summary>
		/// What the change that made the range hands on to be done once the buffer has changed (the ranges of its
		/// links).
		/// </summary>
		public object Data { get; set; }
	}
}
