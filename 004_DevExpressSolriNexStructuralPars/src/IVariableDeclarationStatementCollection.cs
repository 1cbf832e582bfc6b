namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The variables a statement declares (fixed, using).
	/// </summary>
	public interface IVariableDeclarationStatementCollection : System.Collections.ICollection {
		int Count { get; }
		IVariableDeclarationStatement this[int index] { get; }
	}
}
