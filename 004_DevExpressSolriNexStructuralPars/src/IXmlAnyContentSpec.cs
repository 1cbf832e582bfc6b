namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A xml any content spec node of the source model; LiteXmlAnyContentSpec is its lite form.
	/// </summary>
	public interface IXmlAnyContentSpec : IXmlBaseContentSpec {
	}
}
