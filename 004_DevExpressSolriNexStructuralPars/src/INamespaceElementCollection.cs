namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A list of namespaces.
	/// </summary>
	public interface INamespaceElementCollection : System.Collections.IEnumerable {
		int Count { get; }
		INamespaceElement this[int index] { get; }
		int IndexOf(INamespaceElement t);
	}
}
