namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The members of a type.
	/// </summary>
	public interface IMemberElementCollection : System.Collections.ICollection {
		int Count { get; }
		IMemberElement this[int index] { get; }
		int IndexOf(IMemberElement t);
	}
}
