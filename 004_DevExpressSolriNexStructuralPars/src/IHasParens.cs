namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A declaration written with a parenthesized list (a method's parameters); ParensRange is
	/// where the parentheses stand.
	/// </summary>
	public interface IHasParens {
		SourceRange ParensRange { get; }
	}
}
