namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A named template parameter node of the source model; LiteNamedTemplateParameterElement is its lite form.
	/// </summary>
	public interface INamedTemplateParameter : ITemplateParameter {
	}
}
