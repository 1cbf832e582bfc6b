namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The model of a referenced assembly, built from its metadata.
	/// </summary>
	public interface IAssemblyModel : IElement {
	}
}
