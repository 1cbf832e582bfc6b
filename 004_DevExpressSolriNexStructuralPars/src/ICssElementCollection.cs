namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The rules and directives of a style sheet.
	/// </summary>
	public interface ICssElementCollection : System.Collections.IEnumerable {
		int Count { get; }
		ICssElement this[int index] { get; }
	}
}
