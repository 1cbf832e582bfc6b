namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An operator expression node of the source model; LiteOperatorExpression is its lite form.
	/// </summary>
	public interface IOperatorExpression : IExpression {
	}
}
