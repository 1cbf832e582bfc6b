namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A type of expression node of the source model; LiteTypeOfExpression is its lite form.
	/// </summary>
	public interface ITypeOfExpression : IExpression {
		ITypeReferenceExpression TypeReference { get; }
	}
}
