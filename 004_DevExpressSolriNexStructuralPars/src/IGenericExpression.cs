namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An expression that can carry type arguments.
	/// </summary>
	public interface IGenericExpression : IExpression {
		bool IsGeneric { get; }
		ITypeReferenceExpressionCollection TypeArguments { get; }
		int TypeArity { get; }
	}
}
