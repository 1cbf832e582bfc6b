namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A reference that may be written with a qualifier (qualifier.Name).
	/// </summary>
	public interface IHasQualifier {
		Expression Qualifier { get; }
	}
}
