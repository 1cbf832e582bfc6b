namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A namespace reference node of the source model; LiteNamespaceReference is its lite form.
	/// </summary>
	public interface INamespaceReference : IElement {
		IExpression Expression { get; }
		bool IsAlias { get; }
		IExpression NameExpression { get; }
	}
}
