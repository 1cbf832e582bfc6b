namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A variable declaration statement node of the source model; LiteVariableDeclarationStatement is its lite form.
	/// </summary>
	public interface IVariableDeclarationStatement : IStatement, ILocalDeclaration {
		IExpression Expression { get; }
		bool HasIterationExpression { get; }
		bool IsConst { get; }
		bool IsFixedSizeBuffer { get; }
		bool IsImplicit { get; }
		bool IsObjectCreationInit { get; }
		bool IsReturnedValue { get; }
		bool IsTypeDef { get; }
		IExpression IterationExpression { get; }
		IExpression NameQualifier { get; }
		ITypeReferenceExpression Type { get; }
	}
}
