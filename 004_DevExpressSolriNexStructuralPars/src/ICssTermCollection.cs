namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The values of a CSS property declaration or function.
	/// </summary>
	public interface ICssTermCollection : System.Collections.IEnumerable {
		int Count { get; }
		ICssTerm this[int index] { get; }
	}
}
