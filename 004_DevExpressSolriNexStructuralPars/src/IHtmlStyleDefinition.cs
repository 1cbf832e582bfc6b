namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A html style definition node of the source model; LiteHtmlStyleDefinition is its lite form.
	/// </summary>
	public interface IHtmlStyleDefinition : IHtmlElement {
		string StyleText { get; }
		TextRange TextRange { get; }
	}
}
