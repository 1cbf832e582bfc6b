namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A html script definition node of the source model; LiteHtmlScriptDefinition is its lite form.
	/// </summary>
	public interface IHtmlScriptDefinition : IHtmlElement {
		DotNetLanguageType Language { get; }
		string ScriptText { get; }
		TextRange CodeRange { get; }
	}
}
