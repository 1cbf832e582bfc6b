namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A xml empty content spec node of the source model; LiteXmlEmptyContentSpec is its lite form.
	/// </summary>
	public interface IXmlEmptyContentSpec : IXmlBaseContentSpec {
	}
}
