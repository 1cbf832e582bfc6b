namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A property declaration.
	/// </summary>
	public interface IPropertyElement : IMemberElement, IWithParameters, IHasType {
	}
}
