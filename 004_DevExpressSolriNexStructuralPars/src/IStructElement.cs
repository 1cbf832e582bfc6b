namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A structure declaration.
	/// </summary>
	public interface IStructElement : ITypeElement {
	}
}
