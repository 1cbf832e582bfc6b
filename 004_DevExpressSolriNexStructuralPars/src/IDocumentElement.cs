namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An element that stands at a range of a document (every node of the full tree).
	/// </summary>
	public interface IDocumentElement {
		bool Contains(SourceRange range);
		bool Contains(SourcePoint point);
	}
}
