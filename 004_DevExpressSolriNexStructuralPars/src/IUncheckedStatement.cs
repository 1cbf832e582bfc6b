namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An unchecked statement node of the source model; LiteUncheckedStatement is its lite form.
	/// </summary>
	public interface IUncheckedStatement : IStatement {
	}
}
