namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The constraints of a type parameter.
	/// </summary>
	public interface ITypeParameterConstraintCollection : System.Collections.IEnumerable {
		int Count { get; }
		ITypeParameterConstraint this[int index] { get; }
		int IndexOf(ITypeParameterConstraint t);
	}
}
