namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The host version a parser follows (ParserServices.GetParserVersion).
	/// </summary>
	public enum ParserVersion {
		BetaVisualStudio2003,
		VisualStudio2004,
		VisualStudio2005,
		VisualStudio2008,
		VisualStudio2010,
	}
}
