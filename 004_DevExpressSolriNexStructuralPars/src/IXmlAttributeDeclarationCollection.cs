namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The attribute declarations of a XML attribute list declaration.
	/// </summary>
	public interface IXmlAttributeDeclarationCollection : System.Collections.IEnumerable {
		int Count { get; }
		IXmlAttributeDeclaration this[int index] { get; }
	}
}
