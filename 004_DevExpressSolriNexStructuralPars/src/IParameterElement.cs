namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A parameter of a method, property, event or anonymous method.
	/// </summary>
	public interface IParameterElement : IElement {
	}
}
