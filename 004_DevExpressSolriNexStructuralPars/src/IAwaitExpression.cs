namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An await expression node of the source model; LiteAwaitExpression is its lite form.
	/// </summary>
	public interface IAwaitExpression : IExpression {
		IExpression SourceExpression { get; }
	}
}
