namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A field (or constant) of a type.
	/// </summary>
	public interface IFieldElement : IMemberElement, IBaseVariable, IHasType {
	}
}
