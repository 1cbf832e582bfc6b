namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An implicit variable node of the source model; LiteImplicitVariableStatement is its lite form.
	/// </summary>
	public interface IImplicitVariable : IVariableDeclarationStatement {
	}
}
