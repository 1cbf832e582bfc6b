namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Where the host editor puts the opening brace of each kind of block (BraceSettings).
	/// </summary>
	public interface IBraceSettings {
		BracesOnNewLineOptions this[LanguageElement element] { get; }
	}
}
