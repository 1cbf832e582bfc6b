namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An extension method param node of the source model; LiteExtensionMethodParam is its lite form.
	/// </summary>
	public interface IExtensionMethodParam : IParameterElement {
	}
}
