namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An object creation expression node of the source model; LiteObjectCreationExpression is its lite form.
	/// </summary>
	public interface IObjectCreationExpression : IExpression, IWithArguments {
		IExpressionCollection Arguments { get; }
		IObjectInitializerExpression ObjectInitializer { get; }
		ITypeReferenceExpression ObjectType { get; }
	}
}
