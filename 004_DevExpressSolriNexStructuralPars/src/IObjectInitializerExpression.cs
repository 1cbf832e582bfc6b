namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An object initializer expression node of the source model; LiteObjectInitializerExpression is its lite form.
	/// </summary>
	public interface IObjectInitializerExpression : IExpression {
		IExpressionCollection Initializers { get; }
	}
}
