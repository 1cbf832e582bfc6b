namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A type cast expression node of the source model; LiteTypeCastExpression is its lite form.
	/// </summary>
	public interface ITypeCastExpression : IExpression {
		IExpression Target { get; }
		ITypeReferenceExpression TypeReference { get; }
	}
}
