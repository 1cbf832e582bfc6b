namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A delete expression node of the source model; LiteDeleteExpression is its lite form.
	/// </summary>
	public interface IDeleteExpression : IExpression {
		IExpression Expression { get; }
	}
}
