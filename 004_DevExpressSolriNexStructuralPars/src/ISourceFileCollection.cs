namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The files an element is declared in (more than one for a partial type).
	/// </summary>
	public interface ISourceFileCollection : System.Collections.IEnumerable {
		int Count { get; }
		ISourceFile this[int index] { get; }
		int IndexOf(ISourceFile t);
	}
}
