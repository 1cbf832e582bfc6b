namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An unchecked expression node of the source model; LiteUncheckedExpression is its lite form.
	/// </summary>
	public interface IUncheckedExpression : IExpression {
		IExpression Expression { get; }
	}
}
