namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A get xml namespace operator node of the source model; LiteGetXmlNamespaceOperator is its lite form.
	/// </summary>
	public interface IGetXmlNamespaceOperator : IMethodCallExpression {
	}
}
