namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The unit of a measured CSS number (50%, ...).
	/// </summary>
	public enum CssMeasureUnit {
		None,
		Percent,
	}
}
