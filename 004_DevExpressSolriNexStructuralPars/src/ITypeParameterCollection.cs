namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The type parameters of a generic type or method.
	/// </summary>
	public interface ITypeParameterCollection : System.Collections.IEnumerable {
		int Count { get; }
		ITypeParameter this[int index] { get; }
		int IndexOf(ITypeParameter t);
		ITypeParameter Find(string name);
	}
}
