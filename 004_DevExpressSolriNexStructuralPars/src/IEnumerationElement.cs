namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An enumeration declaration, with the name of its underlying type.
	/// </summary>
	public interface IEnumerationElement : ITypeElement {
		string UnderlyingType { get; }
	}
}
