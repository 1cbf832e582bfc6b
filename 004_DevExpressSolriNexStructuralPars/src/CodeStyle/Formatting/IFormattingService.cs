namespace DevExpress.SolriNex.StructuralParser.CodeStyle.Formatting {
	/// <summary>
	/// Formats code of a source file by the code-style settings (ICodeStyleServices.Formatting);
	/// true when the range was formatted.
	/// </summary>
	public interface IFormattingService {
		bool Format(SourceFile file, SourceRange range);
	}
}
