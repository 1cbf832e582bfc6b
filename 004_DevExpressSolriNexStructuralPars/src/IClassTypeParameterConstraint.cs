namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A class type parameter constraint node of the source model; LiteClassTypeParameterConstraintElement is its lite form.
	/// </summary>
	public interface IClassTypeParameterConstraint : ITypeParameterConstraint {
	}
}
