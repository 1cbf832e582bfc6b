namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The attributes applied to an element.
	/// </summary>
	public interface IAttributeElementCollection : System.Collections.IEnumerable {
		int Count { get; }
		IAttributeElement this[int index] { get; }
		int IndexOf(IAttributeElement t);
	}
}
