namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The Option Strict setting of a Visual Basic project.
	/// </summary>
	public enum OptionStrict {
		Off,
		On,
	}
}
