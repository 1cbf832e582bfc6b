namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The host's code issues, registered with ParserServices.
	/// </summary>
	public interface IIssueService {
	}
}
