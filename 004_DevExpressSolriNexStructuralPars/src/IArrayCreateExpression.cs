namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An array create expression node of the source model; LiteArrayCreateExpression is its lite form.
	/// </summary>
	public interface IArrayCreateExpression : IExpression {
		ITypeReferenceExpression BaseType { get; }
		IExpressionCollection Dimensions { get; }
		IArrayInitializerExpression Initializer { get; }
	}
}
