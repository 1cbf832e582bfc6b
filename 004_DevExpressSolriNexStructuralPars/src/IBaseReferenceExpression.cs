namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A base reference expression node of the source model; LiteBaseReferenceExpression is its lite form.
	/// </summary>
	public interface IBaseReferenceExpression : IExpression {
	}
}
