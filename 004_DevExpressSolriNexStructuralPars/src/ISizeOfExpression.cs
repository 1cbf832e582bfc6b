namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A size of expression node of the source model; LiteSizeOfExpression is its lite form.
	/// </summary>
	public interface ISizeOfExpression : IExpression {
		IExpression TypeReference { get; }
	}
}
