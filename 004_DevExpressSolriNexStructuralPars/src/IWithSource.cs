namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An element with a source expression, such as the qualifier a reference is made through.
	/// </summary>
	public interface IWithSource {
		IExpression Source { get; }
	}
}
