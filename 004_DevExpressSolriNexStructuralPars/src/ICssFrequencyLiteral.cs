namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A css frequency literal node of the source model; LiteCssFrequencyLiteral is its lite form.
	/// </summary>
	public interface ICssFrequencyLiteral : ICssMeasuredNumber {
	}
}
