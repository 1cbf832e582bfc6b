namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Whether an opening brace goes on a new line (IBraceSettings).
	/// </summary>
	public enum BracesOnNewLineOptions {
		Off,
		On,
	}
}
