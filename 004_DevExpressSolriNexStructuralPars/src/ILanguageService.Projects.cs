using EnvDTE;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// What the parser asks of the languages for parsing and for projects: a language's parser and element
	/// builder, and the loader that reads a project of the host's project system.
	/// </summary>
	public partial interface ILanguageService {
		ParserBase GetParserFromLanguageID(string languageID);
		/// <summary>
		/// The parser of the language that reads files of the extension; null when none does.
		/// </summary>
		ParserBase GetParserFromFileExt(string fileExt);
		ElementBuilder GetActiveElementBuilder();
		ElementBuilder GetElementBuilder(string languageID);
		ProjectLoaderBase GetProjectLoader(Project project);
		ProjectElement LoadProject(Project project);
		void ReloadProjectOptions(ProjectElement project);
	}
}
