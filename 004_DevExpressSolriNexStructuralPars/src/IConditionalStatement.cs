namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A conditional statement node of the source model; LiteConditionalStatement is its lite form.
	/// </summary>
	public interface IConditionalStatement : IStatement {
	}
}
