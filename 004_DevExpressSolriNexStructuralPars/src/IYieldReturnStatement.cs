namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A yield return statement node of the source model; LiteYieldReturnStatement is its lite form.
	/// </summary>
	public interface IYieldReturnStatement : IYieldStatement {
		IExpression Expression { get; }
	}
}
