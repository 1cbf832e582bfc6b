namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An argument direction expression node of the source model; LiteArgumentDirectionExpression is its lite form.
	/// </summary>
	public interface IArgumentDirectionExpression : IExpression {
		ArgumentDirection Direction { get; }
		IExpression Expression { get; }
	}
}
