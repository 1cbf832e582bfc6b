namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An element declared with a type (a field, variable or parameter), and whether that type is a given one.
	/// </summary>
	public interface IHasType {
		ITypeReferenceExpression Type { get; }
		bool Is(string fullTypeName);
		bool Is(ITypeElement type);
		bool Is(System.Type type);
		bool Is(ISourceTreeResolver resolver, string fullTypeName);
	}
}
