namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A yield break statement node of the source model; LiteYieldBreakStatement is its lite form.
	/// </summary>
	public interface IYieldBreakStatement : IYieldStatement {
	}
}
