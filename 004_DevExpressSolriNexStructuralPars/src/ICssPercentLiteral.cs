namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A css percent literal node of the source model; LiteCssPercentLiteral is its lite form.
	/// </summary>
	public interface ICssPercentLiteral : ICssMeasuredNumber {
	}
}
