namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A nested template parameter node of the source model; LiteNestedTemplateParameterElement is its lite form.
	/// </summary>
	public interface INestedTemplateParameter : ITemplateParameter {
	}
}
