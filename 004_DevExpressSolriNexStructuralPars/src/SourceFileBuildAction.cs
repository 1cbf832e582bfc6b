namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The build action of a project file; only Compile files add symbols.
	/// </summary>
	public enum SourceFileBuildAction {
		None,
		Compile,
		Content,
	}
}
