namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A meta data element node of the source model; LiteMetaDataElement is its lite form.
	/// </summary>
	public interface IMetaDataElement : IElement {
	}
}
