namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A xml attribute list declaration node of the source model; LiteXmlAttributeListDeclaration is its lite form.
	/// </summary>
	public interface IXmlAttributeListDeclaration : IBaseXmlNode {
	}
}
