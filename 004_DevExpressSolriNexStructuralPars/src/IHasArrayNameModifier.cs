namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A variable with array bounds after its name (Dim a(5) As Integer).
	/// </summary>
	public interface IHasArrayNameModifier {
		System.Collections.ICollection Modifiers { get; }
	}
}
