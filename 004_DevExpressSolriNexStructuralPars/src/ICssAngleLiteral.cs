namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A css angle literal node of the source model; LiteCssAngleLiteral is its lite form.
	/// </summary>
	public interface ICssAngleLiteral : ICssMeasuredNumber {
	}
}
