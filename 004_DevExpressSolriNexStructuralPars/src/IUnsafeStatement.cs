namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An unsafe statement node of the source model; LiteUnsafeStatement is its lite form.
	/// </summary>
	public interface IUnsafeStatement : IStatement {
	}
}
