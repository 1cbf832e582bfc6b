namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The host's content providers, registered with ParserServices.
	/// </summary>
	public interface IContentService {
	}
}
