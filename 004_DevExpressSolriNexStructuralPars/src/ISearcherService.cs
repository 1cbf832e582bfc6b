namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The host's searchers, registered with ParserServices.
	/// </summary>
	public interface ISearcherService {
	}
}
