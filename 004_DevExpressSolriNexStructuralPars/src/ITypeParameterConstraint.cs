namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A constraint on a type parameter.
	/// </summary>
	public interface ITypeParameterConstraint : IElement {
	}
}
