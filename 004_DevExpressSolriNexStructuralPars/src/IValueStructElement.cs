namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A value struct element node of the source model; LiteValueStructElement is its lite form.
	/// </summary>
	public interface IValueStructElement : IStructElement {
	}
}
