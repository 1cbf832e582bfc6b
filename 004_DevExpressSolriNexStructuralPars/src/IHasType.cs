namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An element declared with a type (a field, variable or parameter).
	/// </summary>
	public interface IHasType {
		ITypeReferenceExpression Type { get; }
	}
}
