namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A symbol cache that finds, for an element, the node of the full tree built from the symbols it
	/// generated for the element's file (null when the file or the node is not there).
	/// </summary>
	public interface ICanRestoreFromGeneratedSymbols {
		IElement RestoreFromGeneratedSymbols(IElement element);
	}
}
