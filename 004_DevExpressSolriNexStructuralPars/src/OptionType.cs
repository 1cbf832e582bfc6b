namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The option a Visual Basic Option statement sets (Option Compare Text, ...).
	/// </summary>
	public enum OptionType {
		Explicit,
		Strict,
		Infer,
		CompareBinary,
		CompareText,
	}
}
