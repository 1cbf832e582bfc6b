namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The Option Explicit setting of a Visual Basic project.
	/// </summary>
	public enum OptionExplicit {
		Off,
		On,
	}
}
