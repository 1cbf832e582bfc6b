namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A css selector node of the source model; LiteCssSelector is its lite form.
	/// </summary>
	public interface ICssSelector : ICssElement {
		ICssSelector Ancestor { get; }
		ICssSelector ChildSelector { get; }
		CssSelectorType SelectorType { get; }
	}
}
