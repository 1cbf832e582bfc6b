namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The base of the typed lists of full-tree elements (LanguageElementCollection,
	/// ExpressionCollection); the query translator takes either as a list of declarations.
	/// </summary>
	public class LanguageElementCollectionBase : NodeList, System.Collections.Generic.IEnumerable<IElement> {
		System.Collections.Generic.IEnumerator<IElement> System.Collections.Generic.IEnumerable<IElement>.GetEnumerator() {
			for(int i = 0; i < Count; i++)
				yield return (IElement)this[i];
		}
	}
}
