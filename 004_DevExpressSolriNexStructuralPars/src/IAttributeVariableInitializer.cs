namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An attribute variable initializer node of the source model; LiteAttributeVariableInitializer is its lite form.
	/// </summary>
	public interface IAttributeVariableInitializer : IBinaryOperatorExpression {
	}
}
