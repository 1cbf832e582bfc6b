namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A method declaration.
	/// </summary>
	public interface IMethodElement : IMemberElement, IWithParameters, IHasType, IGenericElement {
	}
}
