namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The base of the typed lists of full-tree elements (LanguageElementCollection,
	/// ExpressionCollection); the query translator takes either as a list of declarations.
	/// </summary>
	public class LanguageElementCollectionBase : NodeList {
	}
}
