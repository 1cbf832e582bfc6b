namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A join into expression node of the source model; LiteJoinIntoExpression is its lite form.
	/// </summary>
	public interface IJoinIntoExpression : IJoinExpression {
		IElementCollection IntoElements { get; }
	}
}
