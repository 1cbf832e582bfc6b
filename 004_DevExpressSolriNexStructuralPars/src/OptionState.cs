namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The state a Visual Basic Option statement sets.
	/// </summary>
	public enum OptionState {
		On,
		Off,
	}
}
