namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A document open in the host editor (the host's text document implements it): its file,
	/// text and parsed file node, and the edits queued on it.
	/// </summary>
	public interface IDocument {
		string FullName { get; }
		string Text { get; }
		LanguageElement FileNode { get; }
		/// <summary>
		/// The parser of the document's language.
		/// </summary>
		ParserBase Parser { get; }
		bool IsDisposed { get; }
		/// <summary>
		/// A reader of the document's text, whole or of a range.
		/// </summary>
		ISourceReader GetSourceReader();
		ISourceReader GetSourceReader(SourceRange range);
		bool IsDisposing { get; }
		/// <summary>
		/// The text differs from the file on disk.
		/// </summary>
		bool HasChangesInMemory();
		/// <summary>
		/// The files shown under this one in the project (a form's designer file, ...).
		/// </summary>
		string[] GetChildFilePaths();
		IProjectElement GetProjectElement();
		/// <summary>
		/// Queues the replacement of the range's text; ApplyQueuedEdits applies the queued edits, last in the text
		/// first.
		/// </summary>
		QueuedReplace QueueReplace(SourceRange range, string newCode);
		void ApplyQueuedEdits();
		/// <summary>
		/// Replaces the text of the range; the range the new text takes.
		/// </summary>
		SourceRange SetText(SourceRange range, string text);
		/// <summary>
		/// Formats the code of the range after the language's rules; the range the formatted code takes.
		/// </summary>
		SourceRange Format(SourceRange range);
		/// <summary>
		/// The preprocessor symbols changed; the document is parsed again.
		/// </summary>
		void MacrosRedefined();
		/// <summary>
		/// The foldable part of the text that the region or range covers (in the view given, else in the active
		/// view).
		/// </summary>
		ICollapsibleRegion GetCollapsibleRegion(RegionDirective region);
		ICollapsibleRegion GetCollapsibleRegion(SourceRange range);
		ICollapsibleRegion GetCollapsibleRegion(RegionDirective region, IDXCoreTextView textView);
		ICollapsibleRegion GetCollapsibleRegion(SourceRange range, IDXCoreTextView textView);
		/// <summary>
		/// The range is about to be parsed again, between the nodes given, under the parent; the nodes it held
		/// are invalidated.
		/// </summary>
		void OnBeforeParse(SourceRange range, LanguageElement parent, LanguageElement nodeBefore, LanguageElement nodeAfter, LanguageElementCollection invalidatedNodes);
		void OnAfterParse(SourceRange range, LanguageElement parent, LanguageElement nodeBefore, LanguageElement nodeAfter, LanguageElementCollection invalidatedNodes, LanguageElement result);
		/// <summary>
		/// Parses the document's text (or the part the context names) in its language.
		/// </summary>
		LanguageElement Parse(ParserContext context);
		IDXCoreTextView ActiveView { get; }
		IDXCoreTextView InactiveView { get; }
		IProjectElement ProjectElement { get; }
	}
}
