namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Builds elements of the full tree for code that is generated rather than parsed (references, object
	/// creations, calls of a base member); a language's builder may build them its own way.
	/// </summary>
	public class ElementBuilder {
	}
}
