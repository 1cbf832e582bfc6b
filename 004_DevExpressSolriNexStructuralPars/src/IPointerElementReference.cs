namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A pointer element reference node of the source model; LitePointerElementReference is its lite form.
	/// </summary>
	public interface IPointerElementReference : ICppQualifiedElementReferenceExpression {
	}
}
