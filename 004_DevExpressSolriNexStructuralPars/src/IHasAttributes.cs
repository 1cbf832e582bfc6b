namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An element that attributes can be applied to.
	/// </summary>
	public interface IHasAttributes {
		IAttributeElementCollection Attributes { get; }
	}
}
