namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The host's refactorings, registered with ParserServices.
	/// </summary>
	public interface IRefactoringService {
	}
}
