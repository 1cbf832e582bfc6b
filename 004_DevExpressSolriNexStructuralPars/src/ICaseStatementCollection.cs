namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The case blocks of a switch statement.
	/// </summary>
	public interface ICaseStatementCollection : System.Collections.IEnumerable {
		int Count { get; }
		ICaseStatement this[int index] { get; }
	}
}
