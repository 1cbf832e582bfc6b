/*
 * Reports a committed text change in a document, converting the editor's commit flags and
 * zero-based span into this code's own flag type and one-based SourceRange.
 */
using System;
using Microsoft.VisualStudio.TextManager.Interop;
using DevExpress.SolriNex.StructuralParser;
using System.IO;

namespace DevExpress.SolriNex.Core
{
	public class TextChangeCommitEventArgs
	{
		private TextDocument _TextDocument;
		private TextCommitFlags _Flags;
		private SourceRange _Range;

		internal TextChangeCommitEventArgs() : base()
		{
			ClearValues();
		}

		internal TextChangeCommitEventArgs(TextDocument textDoc, ChangeCommitGestureFlags flags, TextSpan span) : base()
		{
			SetValues(textDoc, flags, span);
		}

		internal void ClearValues()
		{
			_TextDocument = null;
			_Flags = 0;
			_Range = SourceRange.Empty;
		}

		internal void SetValues(TextDocument textDoc, ChangeCommitGestureFlags flags, TextSpan span)
		{
			_TextDocument = textDoc;
			// The cast keeps the bit pattern, so TextCommitFlags values must line up with
			// ChangeCommitGestureFlags one to one.
			_Flags = (TextCommitFlags)flags;
			_Range = new SourceRange(span.iStartLine + 1, span.iStartIndex + 1, span.iEndLine + 1, span.iEndIndex + 1);
		}

		public override string ToString()
		{
			return string.Format("TextDocument={0}, Flags={1}, Range={2}", Path.GetFileName(TextDocument.FullName), Flags, Range);
		}

		public TextDocument TextDocument { get { return _TextDocument; } }
		public TextCommitFlags Flags { get { return _Flags; } }
		public SourceRange Range { get { return _Range; } }
	}
}
