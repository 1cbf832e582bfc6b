namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The ranges an element takes, one for each of its files.
	/// </summary>
	public interface ITextRangeCollection : System.Collections.IEnumerable {
		int Count { get; }
		TextRange this[int index] { get; }
		int IndexOf(TextRange range);
	}
}
