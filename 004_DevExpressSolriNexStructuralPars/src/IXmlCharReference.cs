namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A xml char reference node of the source model; LiteCharReference is its lite form.
	/// </summary>
	public interface IXmlCharReference : IBaseXmlNode {
	}
}
