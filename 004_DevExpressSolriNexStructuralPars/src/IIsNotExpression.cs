namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An is not expression node of the source model; LiteIsNotExpression is its lite form.
	/// </summary>
	public interface IIsNotExpression : ITypeCheckExpression {
	}
}
