namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Parses XML doc comments, registered with ParserServices.
	/// </summary>
	public interface IXmlDocParser {
	}
}
