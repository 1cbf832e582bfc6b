namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An is expression node of the source model; LiteIsExpression is its lite form.
	/// </summary>
	public interface IIsExpression : ITypeCheckExpression {
	}
}
