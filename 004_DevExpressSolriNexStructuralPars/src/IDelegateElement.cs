namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A delegate declaration.
	/// </summary>
	public interface IDelegateElement : ITypeElement, IWithParameters, IHasType {
		IElementCollection DelegateMethods { get; }
	}
}
