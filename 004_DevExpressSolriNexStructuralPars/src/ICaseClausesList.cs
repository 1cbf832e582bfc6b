namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A case clauses list node of the source model; LiteCaseClausesList is its lite form.
	/// </summary>
	public interface ICaseClausesList : IElement {
		ICaseClauseCollection Clauses { get; }
	}
}
