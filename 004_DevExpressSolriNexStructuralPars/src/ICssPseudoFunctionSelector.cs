namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A css pseudo function selector node of the source model; LiteCssPseudoFunctionSelector is its lite form.
	/// </summary>
	public interface ICssPseudoFunctionSelector : ICssPseudoSelector {
	}
}
