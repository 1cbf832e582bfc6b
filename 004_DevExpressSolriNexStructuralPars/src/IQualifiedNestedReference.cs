namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A qualified nested reference node of the source model; LiteQualifiedNestedReference is its lite form.
	/// </summary>
	public interface IQualifiedNestedReference : ICppQualifiedElementReferenceExpression {
	}
}
