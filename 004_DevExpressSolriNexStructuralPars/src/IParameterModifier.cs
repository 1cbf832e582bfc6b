namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Changes a parameter in place: besides name and children, its declared type.
	/// </summary>
	public interface IParameterModifier : IElementModifier {
		void SetType(ITypeReferenceExpression type);
	}
}
