namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// What a CSS style search matches: the class name or the id of the selector.
	/// </summary>
	public enum CssStyleFindingMode {
		ByClassName,
		ById,
	}
}
