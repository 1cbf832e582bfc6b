namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A const element node of the source model; LiteConstFieldElement is its lite form.
	/// </summary>
	public interface IConstElement : IElement {
		IExpression Expression { get; }
		bool IsConst { get; }
	}
}
