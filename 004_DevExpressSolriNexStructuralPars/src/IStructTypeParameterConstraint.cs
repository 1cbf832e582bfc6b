namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A struct type parameter constraint node of the source model; LiteStructTypeParameterConstraintElement is its lite form.
	/// </summary>
	public interface IStructTypeParameterConstraint : ITypeParameterConstraint {
	}
}
