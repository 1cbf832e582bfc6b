namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A type of is expression node of the source model; LiteTypeOfIsExpression is its lite form.
	/// </summary>
	public interface ITypeOfIsExpression : ITypeCheckExpression {
		IExpression Expression { get; }
		ITypeReferenceExpression TypeReference { get; }
	}
}
