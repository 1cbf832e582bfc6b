namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The property declarations of a style rule or page style.
	/// </summary>
	public interface ICssPropertyDeclarationCollection : System.Collections.IEnumerable {
		int Count { get; }
		ICssPropertyDeclaration this[int index] { get; }
	}
}
