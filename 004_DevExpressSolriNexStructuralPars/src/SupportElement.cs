namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A node of the tree that is not code (a comment): code navigation steps over it, and the
	/// normalizer removes it before code is compared.
	/// </summary>
	public abstract class SupportElement : LanguageElement {
	}
}
