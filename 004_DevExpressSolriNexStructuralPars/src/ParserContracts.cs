namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An assembly a project references, as the model's elements see it (AssemblyReference is its implementation).
	/// </summary>
	public interface IAssemblyReference : IElement {
	}
	/// <summary>
	/// The symbols of a project's sources and referenced assemblies that its lookups go through
	/// (ProjectSourceModelCache is its implementation).
	/// </summary>
	public interface IProjectSourceModelCache : IElement {
	}
	/// <summary>
	/// A language's generator of code text from elements (LanguageParserBase.GetCodeGenerator).
	/// </summary>
	public abstract class CodeGen {
		/// <summary>
		/// Keep the user's formatting saved in the tree; write the comments kept with the tokens.
		/// </summary>
		public bool SaveFormat { get; set; }
		public bool GenCommentsFromToken { get; set; }
		/// <summary>
		/// The code of the element, each line after the first indented by the white space count.
		/// </summary>
		public abstract string GenerateCode(LanguageElement element, int precedingWhiteSpaceCount);
		/// <summary>
		/// The code of the element, indented as the element stands in its file when calculateIndent is set.
		/// </summary>
		public string GenerateCode(LanguageElement element, bool calculateIndent) {
			int indent = calculateIndent && element != null && element.Range.Start.Offset > 1 ? element.Range.Start.Offset - 1 : 0;
			return GenerateCode(element, indent);
		}
	}
	/// <summary>
	/// How code is generated: in which language, keeping the user's format, indented as the element stands.
	/// </summary>
	public class GenArgs {
		public GenArgs(bool saveFormat, bool calculateIndent, string languageId) {
			SaveFormat = saveFormat;
			CalculateIndent = calculateIndent;
			LanguageId = languageId;
		}
		public bool SaveFormat { get; set; }
		public bool CalculateIndent { get; set; }
		public bool GenCommentsFromToken { get; set; }
		public string LanguageId { get; set; }
		public bool IsEmptyLanguage {
			get { return string.IsNullOrEmpty(LanguageId); }
		}
	}
	/// <summary>
	/// A language's parser of lone expressions and type references (ParserBase.ExpressionParser).
	/// </summary>
	public abstract class ExpressionParserBase {
		protected ExpressionParserBase(ParserBase parser) {
			Parser = parser;
		}
		public ParserBase Parser { get; private set; }
		public abstract Expression Parse(ISourceReader reader);
		public abstract Expression ParseTypeReferenceExpression(ISourceReader reader);
		public TypeReferenceExpression ParseTypeReferenceExpression(string text) {
			using(SourceStringReader reader = new SourceStringReader(text))
				return ParseTypeReferenceExpression(reader) as TypeReferenceExpression;
		}
	}
	/// <summary>
	/// A language's generator of code for expressions, that a language extension hands in.
	/// </summary>
	public abstract class ExpressionCodeGenBase {
		public abstract string GenerateCode(Expression expression);
	}
	/// <summary>
	/// A language's generator of XML documentation comments, that a language extension hands in.
	/// </summary>
	public abstract class XmlCodeGenBase {
		public abstract string GenerateCode(XmlDocComment comment);
	}
	/// <summary>
	/// A generator of code for the elements of one kind, that a language extension hands in.
	/// </summary>
	public abstract class LanguageElementCodeGenBase {
	}
}
