namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// x as Type (TryCast in Visual Basic); IsIfOperator when it is written as an If operator.
	/// </summary>
	public interface IConditionalTypeCast : IBinaryOperatorExpression {
		bool IsIfOperator { get; }
	}
}
