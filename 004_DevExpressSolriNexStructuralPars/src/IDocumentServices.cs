namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The host's open documents (ParserServices.DocumentServices).
	/// </summary>
	public interface IDocumentServices {
		/// <summary>
		/// The open document of the file; null when the file is not open.
		/// </summary>
		IDocument GetIDocumentImplementor(string path);
	}
}
