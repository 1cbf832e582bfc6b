namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A method reference expression node of the source model; LiteMethodReferenceExpression is its lite form.
	/// </summary>
	public interface IMethodReferenceExpression : IReferenceExpression {
	}
}
