namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A variable declared in a member body or its parameter list. IsImplicit: its type is inferred
	/// (var, Dim without As); IsReturnedValue: it holds the value the member returns.
	/// </summary>
	public interface ILocalDeclaration : IBaseVariable, IHasType {
		bool IsImplicit { get; }
		bool IsReturnedValue { get; }
	}
}
