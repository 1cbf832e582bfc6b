using DevExpress.SolriNex.Common.Processing;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Raised when a search for the references of a declaration starts.
	/// </summary>
	public delegate void FarStartHandler(object sender, IElement declaration);
	/// <summary>
	/// Raised for each reference a search finds.
	/// </summary>
	public delegate void FarReferenceFoundHandler(object sender, IElement reference);
	/// <summary>
	/// Raised when a search ends, with the references it found.
	/// </summary>
	public delegate void FarStopHandler(object sender, IElementCollection references);
	/// <summary>
	/// Finds the references to one kind of declaration (SearcherBase and its searchers);
	/// ReferenceSearcher asks the searchers that support a declaration.
	/// </summary>
	public interface ISearcher {
		bool Supports(IElement declaration);
		IElementCollection Search(IElement scope, IElement declaration);
		IElementCollection Search(IElement scope, IElement declaration, int count);
		IElementCollection Search(IElementCollection scopes, IElement declaration);
		IElementCollection Search(IElementCollection scopes, IElement declaration, int count);
		/// <summary>
		/// Shows the search's progress; null for none.
		/// </summary>
		IProcessingViewer Viewer { get; set; }
		event FarStartHandler Start;
		event FarReferenceFoundHandler ReferenceFound;
		event FarStopHandler Stop;
	}
}
