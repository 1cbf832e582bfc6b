namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The services the parser gives its parts (StructuralParserServices); the parser's log
	/// reaches its logger through it.
	/// </summary>
	public interface IStructuralParserServices {
		Diagnostics.ILogger GetLogger();
	}
}
