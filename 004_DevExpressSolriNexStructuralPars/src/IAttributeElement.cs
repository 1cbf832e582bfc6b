namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An attribute applied to an element.
	/// </summary>
	public interface IAttributeElement : IElement {
		IExpression Qualifier { get; }
		IExpressionCollection Arguments { get; }
		bool HasTargetNode { get; }
	}
}
