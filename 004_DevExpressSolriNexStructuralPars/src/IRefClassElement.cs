namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A ref class element node of the source model; LiteRefClassElement is its lite form.
	/// </summary>
	public interface IRefClassElement : IClassElement {
	}
}
