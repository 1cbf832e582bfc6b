namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An else if statement node of the source model; LiteElseIfStatement is its lite form.
	/// </summary>
	public interface IElseIfStatement : IIfStatement {
	}
}
