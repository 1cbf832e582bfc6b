namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An elaborated type element node of the source model; LiteElaboratedTypeElement is its lite form.
	/// </summary>
	public interface IElaboratedTypeElement : ITypeElement {
	}
}
