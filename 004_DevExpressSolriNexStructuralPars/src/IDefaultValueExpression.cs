namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A default value expression node of the source model; LiteDefaultValueExpression is its lite form.
	/// </summary>
	public interface IDefaultValueExpression : IExpression {
		ITypeReferenceExpression TypeReference { get; }
	}
}
