namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The case clauses (Case 1 To 5, ...) of a Case statement.
	/// </summary>
	public interface ICaseClauseCollection : System.Collections.ICollection {
		int Count { get; }
		ICaseClauseStatement this[int index] { get; }
	}
}
