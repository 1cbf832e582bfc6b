namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Changes a type parameter in place: the type argument it is activated with in an activated
	/// generic (null leaves it not activated).
	/// </summary>
	public interface ITypeParameterModifier {
		void SetActivatedType(ITypeReferenceExpression type);
	}
}
