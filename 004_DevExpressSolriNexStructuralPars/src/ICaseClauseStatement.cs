namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A case clause statement node of the source model; LiteCaseClauseStatement is its lite form.
	/// </summary>
	public interface ICaseClauseStatement : IStatement {
		IExpression EndExpression { get; }
		IExpression StartExpression { get; }
	}
}
