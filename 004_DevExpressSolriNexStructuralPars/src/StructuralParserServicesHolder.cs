namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Holds the parser services ParserServices creates, for the parts that reach them without
	/// ParserServices (the parser's log).
	/// </summary>
	public static class StructuralParserServicesHolder {
		public static IStructuralParserServices StructuralParserServices { get; set; }
	}
}
