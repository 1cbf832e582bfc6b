namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Receives the children of an element through IElement.Accept.
	/// </summary>
	public interface IElementVisitor {
		void Visit(IElement element);
	}
}
