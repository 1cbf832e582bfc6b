namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The selectors of a CSS style rule.
	/// </summary>
	public interface ICssSelectorCollection : System.Collections.IEnumerable {
		int Count { get; }
		ICssSelector this[int index] { get; }
	}
}
