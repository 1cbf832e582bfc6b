namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A type reference that can hand out a reference resolved at itself (its resolve point), to be
	/// set as the type of another element without moving the reference.
	/// </summary>
	public interface ITypeReferenceExpressionModifier {
		ITypeReferenceExpression CreateResolvePoint();
	}
}
