namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A throw statement node of the source model; LiteThrowStatement is its lite form.
	/// </summary>
	public interface IThrowStatement : IAbortStatement {
		IExpression Expression { get; }
	}
}
