namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An anonymous type element node of the source model; LiteAnonymousTypeElement is its lite form.
	/// </summary>
	public interface IAnonymousTypeElement : ITypeElement {
	}
}
