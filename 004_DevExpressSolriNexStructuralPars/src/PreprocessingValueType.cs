namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The kind of a value a preprocessor symbol is defined with, as the source cache writes it:
	/// none, undefined (Nothing), a string, an integer, a floating-point number or a boolean.
	/// </summary>
	public enum PreprocessingValueType {
		None,
		Undefined,
		String,
		Int,
		Float,
		Boolean,
	}
}
