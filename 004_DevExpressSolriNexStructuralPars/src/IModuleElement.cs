namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A module (Visual Basic) declaration.
	/// </summary>
	public interface IModuleElement : ITypeElement {
	}
}
