namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A direct cast expression node of the source model; LiteDirectCastExpression is its lite form.
	/// </summary>
	public interface IDirectCastExpression : ITypeCastExpression {
	}
}
