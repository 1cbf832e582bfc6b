namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A value class element node of the source model; LiteValueClassElement is its lite form.
	/// </summary>
	public interface IValueClassElement : IClassElement {
	}
}
