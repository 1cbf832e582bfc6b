namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A query ident node of the source model; LiteQueryIdent is its lite form.
	/// </summary>
	public interface IQueryIdent : IVariableDeclarationStatement {
	}
}
