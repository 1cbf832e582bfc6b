namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An element that declares parameters.
	/// </summary>
	public interface IWithParameters {
		IParameterElementCollection Parameters { get; }
	}
}
