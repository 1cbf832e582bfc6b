namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The dynamic type (C# dynamic): any member access on it is bound at run time.
	/// </summary>
	public interface IDynamicTypeElement : ITypeElement {
	}
}
