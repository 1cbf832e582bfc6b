namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A switch statement node of the source model; LiteSwitchStatement is its lite form.
	/// </summary>
	public interface ISwitchStatement : IStatement {
		ICaseStatementCollection CaseStatements { get; }
		IExpression Expression { get; }
	}
}
