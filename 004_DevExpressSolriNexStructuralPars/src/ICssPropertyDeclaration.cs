namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A property declaration of a style rule (color: red).
	/// </summary>
	public interface ICssPropertyDeclaration : ICssElement {
	}
}
