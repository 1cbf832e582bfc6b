namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A group by expression node of the source model; LiteGroupByExpression is its lite form.
	/// </summary>
	public interface IGroupByExpression : IQueryExpressionBase {
		IElementCollection ByList { get; }
		IElementCollection GroupList { get; }
		IElementCollection IntoElements { get; }
	}
}
