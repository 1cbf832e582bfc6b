namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A cpp qualified element reference expression node of the source model; LiteCppQualifiedElementReferenceExpression is its lite form.
	/// </summary>
	public interface ICppQualifiedElementReferenceExpression : IQualifiedElementReferenceExpression {
	}
}
