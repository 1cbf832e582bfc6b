namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The host's open documents (ParserServices.DocumentServices).
	/// </summary>
	public interface IDocumentServices {
		/// <summary>
		/// The open document of the file; null when the file is not open.
		/// </summary>
		IDocument GetIDocumentImplementor(string path);
		/// <summary>
		/// The text of the file: the open document's, else the file's on disk (read through the host when asked).
		/// </summary>
		string GetText(string filePath, bool useDTE);
	}
}
