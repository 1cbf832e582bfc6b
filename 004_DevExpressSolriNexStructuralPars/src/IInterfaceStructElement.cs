namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An interface struct element node of the source model; LiteInterfaceStructElement is its lite form.
	/// </summary>
	public interface IInterfaceStructElement : IInterfaceElement {
	}
}
