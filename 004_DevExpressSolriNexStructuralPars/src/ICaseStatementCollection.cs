namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The case blocks of a switch statement.
	/// </summary>
	public interface ICaseStatementCollection : System.Collections.ICollection {
		int Count { get; }
		ICaseStatement this[int index] { get; }
	}
}
