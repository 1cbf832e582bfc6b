namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Picks elements during a tree search: Apply accepts an element, SkipChildren keeps the search
	/// out of its children.
	/// </summary>
	public interface IElementFilter {
		bool Apply(IElement element);
		bool SkipChildren(IElement element);
	}
}
