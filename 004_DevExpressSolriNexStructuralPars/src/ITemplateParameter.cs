namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A template parameter node of the source model; LiteTemplateParameterElement is its lite form.
	/// </summary>
	public interface ITemplateParameter : ITypeParameter {
	}
}
