namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A project of the solution; a Visual Basic project may name a root namespace for its code.
	/// </summary>
	public interface IProjectElement : IElement {
		bool HasRootNamespace { get; }
		string RootNamespace { get; }
		ISolutionElement Solution { get; }
	}
}
