namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A type parameter of a generic type or method.
	/// </summary>
	public interface ITypeParameter : IElement {
		ITypeParameterConstraintCollection Constraints { get; }
		bool IsActivated { get; }
		ITypeReferenceExpression ActivatedType { get; }
		TypeParameterDirection Direction { get; }
	}
}
