using System.IO;

namespace DevExpress.SolriNex.StructuralParser {
	public partial class SourceFile {
		/// <summary>
		/// The node that stands for the file in its project (the project's disk file), see SourceModelUtils.
		/// </summary>
		public SourceFile GetSourceFileProxy() {
			return SourceModelUtils.GetSourceFileProxy(this);
		}
		/// <summary>
		/// The file parsed again by the parser of its extension: an open file from its document's text, others from
		/// the disk. Null without a language service or a parser for the file.
		/// </summary>
		public SourceFile GetParsedFile(ParsingMode mode) {
			if(!ParserServices.HasLanguageService)
				return null;
			ParserBase parser = ParserServices.LanguageService.GetParserFromFileExt(Path.GetExtension(Name));
			if(parser == null)
				return null;
			SourceFile result;
			if(mode == ParsingMode.OpenedFile && Document != null) {
				result = parser.GetSourceFile(Name);
				ParserContext context = new ParserContext();
				context.Context = result;
				context.Document = Document;
				result = parser.Parse(context, new SourceStringReader(Document.Text)) as SourceFile ?? result;
			} else
				result = parser.ParseFile(FilePath) as SourceFile;
			if(result != null)
				result.AssignProject(Project);
			return result;
		}
		/// <summary>
		/// A piece of code of the language parsed into a file node of its own; null when the language has no
		/// parser.
		/// </summary>
		public static SourceFile Parse(string content, string language) {
			if(!ParserServices.HasLanguageService)
				return null;
			ParserBase parser = ParserServices.LanguageService.GetParserFromLanguageID(language);
			if(parser == null)
				return null;
			SourceFile file = parser.GetSourceFile(string.Empty);
			ParserContext context = new ParserContext();
			context.Context = file;
			return parser.Parse(context, new SourceStringReader(content)) as SourceFile ?? file;
		}
	}
}
