namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A variable of any kind: a field, a local, a parameter or a constant.
	/// </summary>
	public interface IBaseVariable : IElement {
	}
}
