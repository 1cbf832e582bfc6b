namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A html element node of the source model; LiteHtmlElement is its lite form.
	/// </summary>
	public interface IHtmlElement : IXmlElement {
	}
}
