namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A member initializer expression node of the source model; LiteMemberInitializerExpression is its lite form.
	/// </summary>
	public interface IMemberInitializerExpression : IExpression {
		IExpression Value { get; }
	}
}
