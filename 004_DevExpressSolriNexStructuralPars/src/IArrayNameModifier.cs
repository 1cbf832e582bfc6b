namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An array name modifier node of the source model; LiteArrayNameModifier is its lite form.
	/// </summary>
	public interface IArrayNameModifier : IElement {
		IExpressionCollection SizeInitializers { get; }
	}
}
