/*
 * Wraps one text document for document events; internal code can refill or empty an instance, and
 * ToString forwards to the document or returns a fixed notice when none is assigned.
 */
using System;
using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.Core
{
	public class TextDocumentEventArgs : EventArgs
	{
		private TextDocument _TextDocument;

		public TextDocumentEventArgs() : base()
		{
			ClearValues();
		}
		public TextDocumentEventArgs(TextDocument textDocument) : base()
		{
			SetValues(textDocument);
		}
		internal void SetValues(TextDocument textDocument)
		{
			_TextDocument = textDocument;
		}
		protected internal void ClearValues()
		{
			_TextDocument = null;
		}
		public override string ToString()
		{
			if (_TextDocument != null)
				return _TextDocument.ToString();
			else
				return "TextDocument is not assigned";
		}
		public TextDocument TextDocument
		{
			get { return _TextDocument; }
		}
	}
}
