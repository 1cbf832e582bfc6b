namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An add handler statement node of the source model; LiteAddHandlerStatement is its lite form.
	/// </summary>
	public interface IAddHandlerStatement : IHandlerStatement {
		IExpression AddressExpression { get; }
	}
}
