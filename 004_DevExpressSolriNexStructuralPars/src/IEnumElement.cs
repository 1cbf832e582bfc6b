namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An enum element node of the source model; LiteEnumElement is its lite form.
	/// </summary>
	public interface IEnumElement : IMemberElement {
		IExpression ValueExpression { get; }
	}
}
