namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An interface declaration.
	/// </summary>
	public interface IInterfaceElement : ITypeElement {
	}
}
