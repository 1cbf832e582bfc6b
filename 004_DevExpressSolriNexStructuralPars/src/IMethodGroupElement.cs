namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A method group element node of the source model; LiteMethodGroupElement is its lite form.
	/// </summary>
	public interface IMethodGroupElement : IMemberElement {
	}
}
