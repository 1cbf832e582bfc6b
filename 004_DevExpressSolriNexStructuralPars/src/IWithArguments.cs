namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An element that takes arguments (a call, an attribute, an indexer).
	/// </summary>
	public interface IWithArguments {
		IExpressionCollection Args { get; }
	}
}
