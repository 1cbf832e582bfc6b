namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A html attribute node of the source model; LiteHtmlAttribute is its lite form.
	/// </summary>
	public interface IHtmlAttribute : IXmlAttribute {
		IExpression InlineExpression { get; }
		DotNetLanguageType ScriptLanguage { get; }
		string Value { get; }
	}
}
