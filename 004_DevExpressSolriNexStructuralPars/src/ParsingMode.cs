namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// How a file is parsed: as a file open in the editor (its document's text, with the events
	/// the editor gets), or quietly from disk.
	/// </summary>
	public enum ParsingMode {
		OpenedFile,
		SkipNoEvents,
	}
}
