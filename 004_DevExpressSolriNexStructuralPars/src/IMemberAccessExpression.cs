namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A member access expression node of the source model; LiteMemberAccessExpression is its lite form.
	/// </summary>
	public interface IMemberAccessExpression : IExpression {
		IWithStatement ParentWith { get; }
	}
}
