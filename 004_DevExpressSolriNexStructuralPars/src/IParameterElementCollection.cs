namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The parameters of a method, property, event or anonymous method.
	/// </summary>
	public interface IParameterElementCollection : System.Collections.ICollection {
		int Count { get; }
		IParameterElement this[int index] { get; }
		int IndexOf(IParameterElement e);
	}
}
