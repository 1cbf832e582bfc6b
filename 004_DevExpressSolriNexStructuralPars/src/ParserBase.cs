using System;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The text a parser reads (a file on disk, a document's buffer, a piece of code); the language parsers take
	/// it as it is handed to them.
	/// </summary>
	public interface ISourceReader {
	}
	/// <summary>
	/// What one parse starts from: the element the parsed code goes into, the roots of the file's regions and
	/// compiler directives, its strings, and the host document being parsed.
	/// </summary>
	public class ParserContext {
		public LanguageElement Context { get; set; }
		public LanguageElement RegionContext { get; set; }
		public LanguageElementCollection TextStrings { get; set; }
		public LanguageElement CompilerDirectiveContext { get; set; }
		public IDocument Document { get; set; }
		/// <summary>
		/// The file the context element belongs to (the context itself when it is a file).
		/// </summary>
		public SourceFile SourceFile {
			get { return Context != null ? Context.FileNode : null; }
		}
	}
	/// <summary>
	/// A language's parser: the file extensions it reads, and a parse of a reader's text into the element the
	/// context names. The contexts of its last parse stay on it, so that a later parse can go on from them.
	/// </summary>
	public abstract class ParserBase {
		readonly string[] _FileExtensions;
		protected ParserBase(params string[] fileExtensions) {
			_FileExtensions = fileExtensions ?? new string[0];
		}
		public LanguageElement Context { get; protected set; }
		public LanguageElement RegionContext { get; protected set; }
		public LanguageElementCollection TextStrings { get; protected set; }
		public LanguageElement CompilerDirectiveContext { get; protected set; }

		public LanguageElement Parse(ParserContext context, ISourceReader reader) {
			if(context != null) {
				Context = context.Context;
				RegionContext = context.RegionContext;
				TextStrings = context.TextStrings;
				CompilerDirectiveContext = context.CompilerDirectiveContext;
			}
			return DoParse(context, reader);
		}
		protected abstract LanguageElement DoParse(ParserContext context, ISourceReader reader);
		/// <summary>
		/// Parses a file on disk into its file node.
		/// </summary>
		public abstract LanguageElement ParseFile(string path);

		/// <summary>
		/// The parser reads files of the extension (with or without its dot, any case).
		/// </summary>
		public virtual bool SupportsFileExtension(string extension) {
			if(string.IsNullOrEmpty(extension))
				return false;
			string ext = extension.StartsWith(".") ? extension : "." + extension;
			foreach(string supported in _FileExtensions) {
				string candidate = supported.StartsWith(".") ? supported : "." + supported;
				if(string.Compare(candidate, ext, StringComparison.OrdinalIgnoreCase) == 0)
					return true;
			}
			return false;
		}
		/// <summary>
		/// A new file node for the file the parser is to fill.
		/// </summary>
		public virtual SourceFile GetSourceFile(string fileName) {
			return new SourceFile(fileName);
		}
	}
}
