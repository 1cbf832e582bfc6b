namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A filter that keeps the elements of a collection it accepts (ElementFilterBase).
	/// </summary>
	public interface IElementCollectionFilter {
		IElementCollection Apply(IElementCollection elements);
	}
}
