namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A xml base content spec node of the source model; LiteXmlBaseContentSpec is its lite form.
	/// </summary>
	public interface IXmlBaseContentSpec : IBaseXmlNode {
	}
}
