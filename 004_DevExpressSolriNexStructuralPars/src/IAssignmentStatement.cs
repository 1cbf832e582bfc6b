namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An assignment statement node of the source model; LiteAssignmentStatement is its lite form.
	/// </summary>
	public interface IAssignmentStatement : IStatement {
		AssignmentOperatorType AssignmentOperator { get; }
		IExpression Expression { get; }
		IExpression LeftSide { get; }
	}
}
