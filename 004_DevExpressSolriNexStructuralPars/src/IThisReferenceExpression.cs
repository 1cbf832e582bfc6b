namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A this reference expression node of the source model; LiteThisReferenceExpression is its lite form.
	/// </summary>
	public interface IThisReferenceExpression : IExpression {
	}
}
