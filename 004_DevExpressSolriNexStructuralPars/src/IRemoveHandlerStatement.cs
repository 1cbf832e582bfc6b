namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A remove handler statement node of the source model; LiteRemoveHandlerStatement is its lite form.
	/// </summary>
	public interface IRemoveHandlerStatement : IHandlerStatement {
		IExpression AddressExpression { get; }
	}
}
