namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An union element node of the source model; LiteUnionElement is its lite form.
	/// </summary>
	public interface IUnionElement : IClassElement {
	}
}
