namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A ref struct element node of the source model; LiteRefStructElement is its lite form.
	/// </summary>
	public interface IRefStructElement : IStructElement {
	}
}
