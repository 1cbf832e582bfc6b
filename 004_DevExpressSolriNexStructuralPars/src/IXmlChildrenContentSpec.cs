namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A xml children content spec node of the source model; LiteXmlChildrenContentSpec is its lite form.
	/// </summary>
	public interface IXmlChildrenContentSpec : IXmlBaseContentSpec {
	}
}
