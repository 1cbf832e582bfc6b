namespace DevExpress.SolriNex.StructuralParser {
	public partial interface IAssemblyModel {
		/// <summary>
		/// The referenced assembly the model describes.
		/// </summary>
		IAssemblyReference Assembly { get; }
	}
}
