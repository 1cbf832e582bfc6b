/*
 * Carries parse notifications for a document, either for a full parse or for an incremental
 * reparse of one source range. The constructor chosen sets ParseType. The two-argument form marks
 * the parse Full with an empty range. The forms that take a range and nodes mark it Incremental
 * and record the parent, the neighbouring nodes and the deleted nodes. AfterParseEventArgs adds
 * the resulting LanguageElement and writes the shared protected fields directly.
 */
using System;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
	public class BeforeParseEventArgs : EventArgs
	{
		/// <summary>
		/// These fields are protected so AfterParseEventArgs can fill them without going through
		/// the base SetValues overloads.
		/// </summary>
		protected TextDocument _TextDocument;
		protected string _FileName;
		protected ParseType _ParseType;
		protected SourceRange _ParseRange;
		protected LanguageElement _Parent;
		protected LanguageElement _NodeBefore;
		protected LanguageElement _NodeAfter;
		protected LanguageElementCollection _DeletedNodes;


		public BeforeParseEventArgs()
		{
			this.SetValues("", null);
		}
		
		public BeforeParseEventArgs(string fileName, TextDocument textDocument)
		{
			this.SetValues(fileName, textDocument);
			_ParseType = ParseType.Full;
			_ParseRange = SourceRange.Empty;
		}

		public BeforeParseEventArgs(string fileName, TextDocument textDocument, SourceRange parseRange, LanguageElement parent, LanguageElement nodeBefore, LanguageElement nodeAfter, LanguageElementCollection deletedNodes)
		{
			this.SetValues(fileName, textDocument, parseRange, parent, nodeBefore, nodeAfter, deletedNodes);
			_ParseType = ParseType.Incremental;
		}

		/// <summary>
		/// Sets only the file name and document; the parse type, range and node fields keep their
		/// current values.
		/// </summary>
		internal void SetValues(string fileName, TextDocument textDocument)
		{
			_TextDocument = textDocument;
			_FileName = fileName;
		}

		/// <summary>
		/// Calls the two-argument form and then marks the parse Incremental, so every caller of
		/// this overload switches the type, whichever constructor was used.
		/// </summary>
		public void SetValues(string fileName, TextDocument textDocument, SourceRange parseRange, LanguageElement parent, LanguageElement nodeBefore, LanguageElement nodeAfter, LanguageElementCollection deletedNodes)
		{
			SetValues(fileName, textDocument);
			_ParseType = ParseType.Incremental;
			_ParseRange = parseRange;
			_Parent = parent;
			_NodeAfter = nodeAfter;
			_NodeBefore = nodeBefore;
			_DeletedNodes = deletedNodes;
		}

		public TextDocument TextDocument { get { return _TextDocument; } }
		public string FileName { get { return _FileName; } }
		/// <summary>
		/// First LanguageElement BEFORE ParseRange (or null)
		/// </summary>
		public LanguageElement NodeBefore { get { return _NodeBefore; } }
		/// <summary>
		/// First LanguageElement AFTER ParseRange (or null)
		/// </summary>
		public LanguageElement NodeAfter { get { return _NodeAfter; } }
		/// <summary>
		/// List of deleted nodes immediately preceding NodeBefore (or null)
		/// </summary>
		public LanguageElementCollection DeletedNodes { get { return _DeletedNodes; } }
		
		/// <summary>
		/// Parent language element for ParseRange contents
		/// </summary>
		public LanguageElement Parent { get { return _Parent; } }
		/// <summary>
		/// Source range that will be reparsed, starting with piecate nodes preceding, up to, trailing nodes 
		/// </summary>
		public SourceRange ParseRange { get { return _ParseRange; } }
		/// <summary>
		/// Gets the type of parse that is about to occur.  This will be either full or incremental.
		/// </summary>
		public ParseType ParseType { get { return _ParseType; } }
	}

	public class AfterParseEventArgs : BeforeParseEventArgs
	{
		LanguageElement _ParseResult;

		internal AfterParseEventArgs() 
		{
			// Resolves to the three-argument overload, so the file name, document and parse result
			// are all reset here after the base constructor runs.
			this.SetValues("", null, null);
		}

		public AfterParseEventArgs(string fileName, TextDocument textDocument, LanguageElement languageElement)
		{
			this.SetValues(fileName, textDocument, languageElement);
		}

		public AfterParseEventArgs(string fileName, TextDocument textDocument, SourceRange parseRange, LanguageElement parent, LanguageElement nodeBefore, LanguageElement nodeAfter, LanguageElementCollection deletedNodes, LanguageElement parseResult)
		{
			// The seven-argument base SetValues records the file, document, range and nodes before
			// the result is stored.
			this.SetValues(fileName, textDocument, parseRange, parent, nodeBefore, nodeAfter, deletedNodes);
			this.SetParseResult(parseResult);
			_ParseType = ParseType.Incremental;
		}

		/// <summary>
		/// Writes the protected fields directly rather than calling the base overload. ParseType,
		/// the range and the node fields keep whatever the constructor left.
		/// </summary>
		internal void SetValues(string fileName, TextDocument textDocument, LanguageElement parseResult)
		{
			_TextDocument = textDocument;
			_FileName = fileName;
			_ParseResult = parseResult;
		}

		internal void SetParseResult(LanguageElement parseResult)
		{
			_ParseResult = parseResult;
		}

		/// <summary>
		/// Returns the same value as the obsolete LanguageElement property below.
		/// </summary>
		public LanguageElement ParseResult { get { return _ParseResult; } }

    [Obsolete("Use ParseResult instead.")]
    [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
    public LanguageElement LanguageElement { get { return _ParseResult; } }
	}
}
