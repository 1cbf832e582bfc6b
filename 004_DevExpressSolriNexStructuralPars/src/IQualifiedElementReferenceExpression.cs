namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A qualified element reference expression node of the source model; LiteQualifiedElementReferenceExpression is its lite form.
	/// </summary>
	public interface IQualifiedElementReferenceExpression : IElementReferenceExpression {
		bool IsModified { get; }
	}
}
