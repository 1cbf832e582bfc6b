namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A checked expression node of the source model; LiteCheckedExpression is its lite form.
	/// </summary>
	public interface ICheckedExpression : IExpression {
		IExpression Expression { get; }
	}
}
