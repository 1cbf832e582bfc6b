namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A new type parameter constraint node of the source model; LiteNewTypeParameterConstraintElement is its lite form.
	/// </summary>
	public interface INewTypeParameterConstraint : ITypeParameterConstraint {
	}
}
