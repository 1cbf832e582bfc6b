namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// What separates a CSS value from the one before it: a space (None), a comma or a slash.
	/// </summary>
	public enum ExpressionDelimiter {
		None,
		Comma,
		Slash,
	}
}
