namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A new external idlink node of the source model; LiteNewExternalIDLink is its lite form.
	/// </summary>
	public interface INewExternalIDLink : IBaseXmlNode {
	}
}
