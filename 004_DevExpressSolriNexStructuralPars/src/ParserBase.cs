using System;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The text a parser reads (a document's buffer, a piece of code) and the line and column where it starts in
	/// its file; a part of it is read through a reader of its own.
	/// </summary>
	public interface ISourceReader {
		int StartLine { get; }
		int StartColumn { get; }
		bool IsDocumentReader { get; }
		bool IsDisposing { get; }
		bool IsDisposed { get; }
		TextReader GetStream();
		ISourceReader GetSubStream(int startPosition, int length, int line, int column);
	}
	/// <summary>
	/// A piece of code given as a string, starting at a line and column of its file (1, 1 by default).
	/// </summary>
	public class SourceStringReader : ISourceReader, IDisposable {
		readonly string _Text;
		readonly int _StartLine;
		readonly int _StartColumn;
		bool _IsDisposed;
		public SourceStringReader(string text)
			: this(text, 1, 1) {
		}
		public SourceStringReader(string text, int line, int column) {
			_Text = text ?? string.Empty;
			_StartLine = line;
			_StartColumn = column;
		}
		public int StartLine {
			get { return _StartLine; }
		}
		public int StartColumn {
			get { return _StartColumn; }
		}
		public bool IsDocumentReader {
			get { return false; }
		}
		public bool IsDisposing {
			get { return false; }
		}
		public bool IsDisposed {
			get { return _IsDisposed; }
		}
		public TextReader GetStream() {
			return new StringReader(_Text);
		}
		/// <summary>
		/// The part of the text from the position, at most length characters long.
		/// </summary>
		public ISourceReader GetSubStream(int startPosition, int length, int line, int column) {
			int start = Math.Max(0, Math.Min(startPosition, _Text.Length));
			int count = Math.Max(0, Math.Min(length, _Text.Length - start));
			return new SourceStringReader(_Text.Substring(start, count), line, column);
		}
		public void Dispose() {
			_IsDisposed = true;
		}
	}
	/// <summary>
	/// What one parse starts from: the element the parsed code goes into, the roots of the file's regions and
	/// compiler directives, its strings, and the host document being parsed.
	/// </summary>
	public class ParserContext {
		public LanguageElement Context { get; set; }
		public RegionDirective RegionContext { get; set; }
		public TextStringCollection TextStrings { get; set; }
		public CompilerDirective CompilerDirectiveContext { get; set; }
		public IDocument Document { get; set; }
		SourceFile _SourceFile;
		/// <summary>
		/// The file the context element belongs to (the context itself when it is a file), unless one is set.
		/// </summary>
		public SourceFile SourceFile {
			get { return _SourceFile ?? (Context != null ? Context.FileNode : null); }
			set { _SourceFile = value; }
		}
		/// <summary>
		/// The range of the document a ranged parse reads.
		/// </summary>
		public SourceRange ParseRange { get; set; }
		/// <summary>
		/// Keep the user's formatting in the tree; keep comments as nodes of the tree.
		/// </summary>
		public bool SaveUserFormat { get; set; }
		public bool AllowCommentsInParseTree { get; set; }
		/// <summary>
		/// The comments the parse read.
		/// </summary>
		public CommentCollection Comments { get; set; }
		/// <summary>
		/// Takes the region and directive roots and the strings that were not given from the context's file.
		/// </summary>
		public void AutoSetValues() {
			if(Context == null)
				return;
			RegionDirective regions;
			TextStringCollection strings;
			CompilerDirective directives;
			Context.GetSourceFileSupportLists(out regions, out strings, out directives);
			if(RegionContext == null)
				RegionContext = regions;
			if(TextStrings == null)
				TextStrings = strings;
			if(CompilerDirectiveContext == null)
				CompilerDirectiveContext = directives;
			if(Comments == null)
				Comments = new CommentCollection();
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
		/// <summary>
		/// The language the parser reads (its language ID), and its parser of lone expressions.
		/// </summary>
		public string Language { get; protected set; }
		public ExpressionParserBase ExpressionParser { get; protected set; }
		public LanguageElement Context { get; protected set; }
		public RegionDirective RegionContext { get; protected set; }
		public TextStringCollection TextStrings { get; protected set; }
		public CompilerDirective CompilerDirectiveContext { get; protected set; }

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
		/// A file read with the encoding given, parsed into its file node.
		/// </summary>
		public LanguageElement ParseFile(string path, System.Text.Encoding encoding) {
			ParserContext context = new ParserContext();
			context.Context = GetSourceFile(path);
			using(SourceStringReader reader = new SourceStringReader(File.ReadAllText(path, encoding ?? System.Text.Encoding.Default)))
				return Parse(context, reader);
		}
		/// <summary>
		/// A file that belongs to no project (a miscellaneous file), parsed as the context gives it.
		/// </summary>
		public virtual LanguageElement ParseMiskFile(ParserContext context, ISourceReader reader) {
			return Parse(context, reader);
		}
		/// <summary>
		/// A piece of code parsed into a file node of its own.
		/// </summary>
		public LanguageElement ParseString(string code) {
			ParserContext context = new ParserContext();
			context.Context = GetSourceFile(string.Empty);
			using(SourceStringReader reader = new SourceStringReader(code))
				return Parse(context, reader);
		}
		/// <summary>
		/// Puts each comment into the tree: into the innermost node whose range holds it, before the first of that
		/// node's nodes that starts after it.
		/// </summary>
		public virtual void IntroduceComments(LanguageElement context, CommentCollection comments) {
			if(context == null || comments == null)
				return;
			for(int i = 0; i < comments.Count; i++) {
				Comment comment = comments[i];
				if(comment == null || comment.Parent != null)
					continue;
				LanguageElement holder = context;
				for(LanguageElement inner = holder.GetChildAt(comment.Range.Start); inner != null && inner.Contains(comment.Range); inner = holder.GetChildAt(comment.Range.Start))
					holder = inner;
				int index = 0;
				while(index < holder.NodeCount && !(comment.Range.Start < ((LanguageElement)holder.Nodes[index]).Range.Start))
					index++;
				holder.InsertNode(index, comment);
			}
		}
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
		/// The language's own inverter of conditions; null when the language has none (the default one is used).
		/// </summary>
		public virtual IExpressionInverter CreateExpressionInverter() {
			return null;
		}
		/// <summary>
		/// A new file node for the file the parser is to fill.
		/// </summary>
		public virtual SourceFile GetSourceFile(string fileName) {
			return new SourceFile(fileName);
		}
	}
}
