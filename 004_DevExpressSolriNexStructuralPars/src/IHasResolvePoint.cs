namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An element resolved in the scope of another element (its resolve point) rather than where it stands.
	/// </summary>
	public interface IHasResolvePoint {
		IElement ResolvePoint { get; set; }
	}
}
