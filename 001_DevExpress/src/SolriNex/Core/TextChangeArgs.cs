/*
 * Describes a text edit as a document, a range and replacement text, plus a TextWasChanged flag
 * that starts false and is left for callers to set. Each constructor fills the parts it is not
 * given with null, SourceRange.Empty or an empty string, and all four values stay writable.
 */
using System;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
	public class TextChangeArgs
	{
		private TextDocument _Document;
		private SourceRange _Range;
		private string _NewText;
		private bool _TextWasChanged;

		public TextChangeArgs()
		{
			_Document = null;
			_Range = SourceRange.Empty;
			_NewText = string.Empty;
			_TextWasChanged = false;
		}
		public TextChangeArgs(TextDocument document)
		{
			_Document = document;
			_Range = SourceRange.Empty;
			_NewText = string.Empty;
			_TextWasChanged = false;
		}
		public TextChangeArgs(TextDocument document, SourceRange range, string newText)
		{
			_Document = document;
			_Range = range;
			_NewText = newText;
			_TextWasChanged = false;
		}

		/// <summary>
		/// Only the document counts here; an instance without a document is invalid whatever its
		/// range or text.
		/// </summary>
		public bool IsValid { get { return !(_Document == null); } }

		public TextDocument Document
		{
			get { return _Document; }
			set { _Document = value; }
		}

		public SourceRange Range
		{
			get { return _Range; }
			set { _Range = value; }
		}

		public string NewText
		{
			get { return _NewText; }
			set { _NewText = value; }
		}

		public bool TextWasChanged
		{
			get { return _TextWasChanged; }
			set { _TextWasChanged = value; }
		}
	}
}
