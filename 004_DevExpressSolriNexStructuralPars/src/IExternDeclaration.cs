namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An extern "C" block of the source model: its declarations are its children.
	/// </summary>
	public interface IExternDeclaration : IElement {
		bool HasBrackets { get; }
	}
}
