namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A my class expression node of the source model; LiteMyClassExpression is its lite form.
	/// </summary>
	public interface IMyClassExpression : IThisReferenceExpression {
	}
}
