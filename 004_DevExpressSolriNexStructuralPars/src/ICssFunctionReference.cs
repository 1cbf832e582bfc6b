namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A css function reference node of the source model; LiteCssFunctionReference is its lite form.
	/// </summary>
	public interface ICssFunctionReference : ICssTerm {
		ICssTermCollection Parameters { get; }
	}
}
