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
		/// <summary>
		/// A code preview window over the text view (the editor's view object), placed at the point.
		/// </summary>
		DevExpress.SolriNex.Core.ICodePreviewWindowBase GetCodePreviewWindowInstance(object textView, SourcePoint point, bool moveByHalfLineUp, bool drawBottom);
	}
}
