namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A new external idsystem link node of the source model; LiteNewExternalIDSystemLink is its lite form.
	/// </summary>
	public interface INewExternalIDSystemLink : IBaseXmlNode {
	}
}
