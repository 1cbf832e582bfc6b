namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A css length literal node of the source model; LiteCssLengthLiteral is its lite form.
	/// </summary>
	public interface ICssLengthLiteral : ICssMeasuredNumber {
	}
}
