namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A css measured number node of the source model; LiteCssMeasuredNumber is its lite form.
	/// </summary>
	public interface ICssMeasuredNumber : ICssNumberLiteral {
	}
}
