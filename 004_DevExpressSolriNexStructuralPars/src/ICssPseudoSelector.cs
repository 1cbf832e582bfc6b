namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A css pseudo selector node of the source model; LiteCssPseudoSelector is its lite form.
	/// </summary>
	public interface ICssPseudoSelector : ICssSelector {
	}
}
