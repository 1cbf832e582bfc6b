namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The Option Infer setting of a Visual Basic project.
	/// </summary>
	public enum OptionInfer {
		Off,
		On,
	}
}
