namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A constructor initializer element node of the source model; LiteConstructorInitializerElement is its lite form.
	/// </summary>
	public interface IConstructorInitializerElement : IElement {
		IExpressionCollection Arguments { get; }
		IExpression Expression { get; }
		InitializerTarget Target { get; }
	}
}
