namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A xml character data node of the source model; LiteXmlCharacterData is its lite form.
	/// </summary>
	public interface IXmlCharacterData : IBaseXmlNode {
	}
}
