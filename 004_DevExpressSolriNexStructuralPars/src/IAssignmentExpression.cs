namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An assignment expression node of the source model; LiteAssignmentExpression is its lite form.
	/// </summary>
	public interface IAssignmentExpression : IBinaryOperatorExpression {
		AssignmentOperatorType AssignmentOperatorType { get; }
	}
}
