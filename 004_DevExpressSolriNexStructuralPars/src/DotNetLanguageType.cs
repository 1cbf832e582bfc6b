namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The language of the code of an ASP.NET page or script block.
	/// </summary>
	public enum DotNetLanguageType {
		Unknown,
		CSharp,
		VB,
		JScript,
		JScriptSetup,
	}
}
