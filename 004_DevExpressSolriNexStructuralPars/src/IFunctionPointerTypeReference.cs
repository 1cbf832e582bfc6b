namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A function pointer type reference node of the source model; LiteFunctionPointerTypeReference is its lite form.
	/// </summary>
	public interface IFunctionPointerTypeReference : ITypeReferenceExpression {
		ITypeReferenceExpression ReturnType { get; }
	}
}
