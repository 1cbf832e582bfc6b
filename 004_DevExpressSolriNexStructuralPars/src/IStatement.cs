namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A statement.
	/// </summary>
	public interface IStatement : IElement {
	}
}
