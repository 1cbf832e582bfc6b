namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A xml name node of the source model; LiteXmlName is its lite form.
	/// </summary>
	public interface IXmlName : IBaseXmlNode {
	}
}
