namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A field (or constant) of a type.
	/// </summary>
	public partial interface IFieldElement : IMemberElement, IBaseVariable, IHasType, IHasArrayNameModifier {
		IExpression Expression { get; }
		bool IsConst { get; }
		bool IsField { get; }
		bool IsFixedSizeBuffer { get; }
		bool IsTypeDef { get; }
		bool IsAspxTag { get; }
		IElement NodeLink { get; }
	}
}
