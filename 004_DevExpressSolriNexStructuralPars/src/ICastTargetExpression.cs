namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A cast target expression node of the source model; LiteCastTargetExpression is its lite form.
	/// </summary>
	public interface ICastTargetExpression : ITypeCastExpression {
	}
}
