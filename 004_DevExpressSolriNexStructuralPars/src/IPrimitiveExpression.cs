namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A primitive expression node of the source model; LiteMetaDataPrimitiveExpressionBase is its lite form.
	/// </summary>
	public interface IPrimitiveExpression : IExpression {
		bool IsNullLiteral { get; }
		bool IsVerbatimString { get; }
		PrimitiveType PrimitiveType { get; }
		object Value { get; }
	}
}
