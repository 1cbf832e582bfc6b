namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An interface class element node of the source model; LiteInterfaceClassElement is its lite form.
	/// </summary>
	public interface IInterfaceClassElement : IInterfaceElement {
	}
}
