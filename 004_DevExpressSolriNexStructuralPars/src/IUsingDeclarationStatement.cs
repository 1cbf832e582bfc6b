namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A using (Imports) directive of a file or namespace.
	/// </summary>
	public interface IUsingDeclarationStatement : IStatement {
		INamespaceReference NamespaceReference { get; }
	}
}
