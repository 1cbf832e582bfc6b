namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A class declaration.
	/// </summary>
	public interface IClassElement : ITypeElement {
	}
}
