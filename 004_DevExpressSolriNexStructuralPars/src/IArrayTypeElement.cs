namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An array type element node of the source model; LiteArrayTypeElement is its lite form.
	/// </summary>
	public interface IArrayTypeElement : ITypeElement {
		ITypeElement BaseType { get; }
		int Rank { get; }
	}
}
