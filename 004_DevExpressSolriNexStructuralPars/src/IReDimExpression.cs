namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A re dim expression node of the source model; LiteReDimExpression is its lite form.
	/// </summary>
	public interface IReDimExpression : IExpression {
		IExpression Expression { get; }
		System.Collections.ICollection Modifiers { get; }
	}
}
