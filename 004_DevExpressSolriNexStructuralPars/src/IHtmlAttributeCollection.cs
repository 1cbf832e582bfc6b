namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The attributes of a HTML element.
	/// </summary>
	public interface IHtmlAttributeCollection : System.Collections.IEnumerable {
		int Count { get; }
		IHtmlAttribute this[int index] { get; }
	}
}
