namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The variance of a generic type parameter.
	/// </summary>
	public enum TypeParameterDirection {
		None,
		Contravariant,
		Covariant,
		In,
		InOut,
		Invariant,
		Out,
		Unspecified,
	}
}
