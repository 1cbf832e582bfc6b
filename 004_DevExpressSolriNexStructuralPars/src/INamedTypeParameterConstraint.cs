namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A named type parameter constraint node of the source model; LiteMetaDataNamedTypeParameterConstraintElement is its lite form.
	/// </summary>
	public interface INamedTypeParameterConstraint : ITypeParameterConstraint {
		ITypeReferenceExpression TypeReference { get; }
	}
}
