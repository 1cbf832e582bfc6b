namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An array initializer expression node of the source model; LiteArrayInitializerExpression is its lite form.
	/// </summary>
	public interface IArrayInitializerExpression : IExpression {
		IExpressionCollection Initializers { get; }
	}
}
