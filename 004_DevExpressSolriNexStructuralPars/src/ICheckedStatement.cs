namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A checked statement node of the source model; LiteCheckedStatement is its lite form.
	/// </summary>
	public interface ICheckedStatement : IStatement {
	}
}
