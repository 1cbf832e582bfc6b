namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The sign written before a CSS value.
	/// </summary>
	public enum PrecedingSign {
		None,
		Plus,
		Minus,
	}
}
