namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An alias a using directive declares (using Alias = Expression;).
	/// </summary>
	public interface IAliasDeclaration : IElement {
		string AliasName { get; }
		IExpression Expression { get; }
	}
}
