namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// How a file is parsed: as a file open in the editor (its document's text, with the events
	/// the editor gets), or quietly from disk.
	/// </summary>
	public enum ParsingMode {
		OpenedFile,
		SkipNoEvents,
		/// <summary>
		/// Flags read with a bit test: keep the user's formatting, keep comments as tree nodes.
		/// </summary>
		FormatCodeDuringParse = 2,
		AllowCommentsInParseTree = 4,
		DefaultMode = OpenedFile,
	}
}
