namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The host's content providers, registered with ParserServices.
	/// </summary>
	public interface IContentService {
		/// <summary>
		/// The content provider of the name is available on the element (its code issues checked when asked).
		/// </summary>
		bool IsAvailable(string providerName, IElement element, bool checkIssues);
		bool IsAvailable(string providerName, ScopeResolveResult resolveResult, IElement element, bool checkIssues);
	}
}
