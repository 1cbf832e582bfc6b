namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A source file of a project.
	/// </summary>
	public interface ISourceFile : IElement {
		IProjectElement Project { get; }
	}
}
