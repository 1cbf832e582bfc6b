namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A qualified alias expression node of the source model; LiteQualifiedAliasExpression is its lite form.
	/// </summary>
	public interface IQualifiedAliasExpression : IElementReferenceExpression {
		bool IsGlobal { get; }
		bool IsModified { get; }
	}
}
