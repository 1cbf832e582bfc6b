namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An extern alias node of the source model; LiteExternAlias is its lite form.
	/// </summary>
	public interface IExternAlias : IElement {
	}
}
