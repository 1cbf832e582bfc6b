namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A list of types, such as the types of a namespace.
	/// </summary>
	public interface ITypeElementCollection : System.Collections.ICollection {
		int Count { get; }
		ITypeElement this[int index] { get; }
		int IndexOf(ITypeElement t);
	}
}
