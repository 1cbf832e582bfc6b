namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The attributes written in one pair of brackets, with or without a target.
	/// </summary>
	public interface IAttributeSectionElement : IElement {
		IAttributeElementCollection Attributes { get; }
		bool HasTargetNode { get; }
	}
}
