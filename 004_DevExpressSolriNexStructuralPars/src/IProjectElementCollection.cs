namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The projects of a solution.
	/// </summary>
	public interface IProjectElementCollection : System.Collections.IEnumerable {
		int Count { get; }
		IProjectElement this[int index] { get; }
	}
}
