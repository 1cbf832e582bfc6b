namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The kind of a simple CSS selector: .name (Class) or #name (Hash).
	/// </summary>
	public enum CssSelectorType {
		Element,
		Class,
		Hash,
	}
}
