namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A xml attribute declaration node of the source model; LiteXmlAttributeDeclaration is its lite form.
	/// </summary>
	public interface IXmlAttributeDeclaration : IBaseXmlNode {
	}
}
