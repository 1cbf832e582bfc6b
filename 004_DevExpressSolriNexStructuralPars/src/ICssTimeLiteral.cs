namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A css time literal node of the source model; LiteCssTimeLiteral is its lite form.
	/// </summary>
	public interface ICssTimeLiteral : ICssMeasuredNumber {
	}
}
