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
		/// What a search keeps with the range (the ranges it changed, a linked identifier's affix).
		/// </summary>
		public object Data { get; set; }
	}
}
