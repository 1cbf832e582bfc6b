namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An event declaration.
	/// </summary>
	public interface IEventElement : IMemberElement, IWithParameters, IHasType {
		IExpression Initializer { get; }
		IElementCollection ImplicitElements { get; }
	}
}
