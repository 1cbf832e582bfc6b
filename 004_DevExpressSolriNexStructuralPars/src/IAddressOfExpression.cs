namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An address of expression node of the source model; LiteAddressOfExpression is its lite form.
	/// </summary>
	public interface IAddressOfExpression : IExpression {
		IExpression Expression { get; }
	}
}
