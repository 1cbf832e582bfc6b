namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A list of type references, such as the type arguments of a generic reference.
	/// </summary>
	public interface ITypeReferenceExpressionCollection : System.Collections.ICollection {
		int Count { get; }
		ITypeReferenceExpression this[int index] { get; }
		int IndexOf(ITypeReferenceExpression t);
	}
}
