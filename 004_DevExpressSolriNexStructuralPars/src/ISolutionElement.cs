namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The solution, root of the source model.
	/// </summary>
	public interface ISolutionElement : IElement {
		IProjectElementCollection Projects { get; }
	}
}
