namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A namespace declaration.
	/// </summary>
	public interface INamespaceElement : IElement {
		INamespaceElementCollection Namespaces { get; }
		ITypeElementCollection Types { get; }
	}
}
