namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A logical inversion expression node of the source model; LiteLogicalInversionExpression is its lite form.
	/// </summary>
	public interface ILogicalInversionExpression : IUnaryOperatorExpression {
	}
}
