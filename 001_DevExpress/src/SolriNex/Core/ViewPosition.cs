using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Diagnostics.Core;
using System;

namespace DevExpress.SolriNex.Core
{
  /// <summary>
  /// Captures a view's top line so that it can be scrolled back later. It follows document renames
  /// so that it can reopen the view by file name.
  /// </summary>
  public class ViewPosition : DisposableObject
	{
		private int m_TopLine, m_LinesInView;
		private TextView _TextView;
		private string _FullDocName;

		public ViewPosition(TextView textView)
		{
			if (textView == null)
				throw new ArgumentNullException("textView");
			// Both values are snapshots taken at construction. Later scrolling of the view does
			// not update them.
			m_LinesInView = textView.VisibleLineCount;
			m_TopLine = textView.TopLine;
			_TextView = textView;
			TextDocument textDocument = textView.TextDocument;
			// A view with no document leaves the name null, and then Restore cannot find a
			// replacement view.
			if (textDocument != null)
			{
				_FullDocName = textDocument.FullName;
				// This handler keeps the object alive through the event source until Dispose or
				// UnsubscribeEvents is called.
				EventNexus.DocumentRenamed += new DocumentRenamedEventHandler(EventNexus_DocumentRenamed);
			}
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing)
				UnsubscribeEvents();
		}

		private void EventNexus_DocumentRenamed(DocumentRenamedEventArgs e)
		{
			if (_FullDocName == e.OldName)
				_FullDocName = e.NewName;
		}
		
		// Returns null if the TextView is no longer valid.
		// Otherwise, it returns the stored TextView.
		public TextView GetTextView()
		{
			if (_TextView == null || _TextView.IsDisposed || _TextView.IsDisposing)
				return null;
			return _TextView;
		}
    // Restores the editor to ViewPosition with focus; returns the new TextView or null if
    // there's any problem attempting to restore the ViewPosition:
		public TextView Restore()
		{
			// If the stored view is gone, fall back to the document's first view, looked up by its
			// current name.
			if (_TextView == null || _TextView.IsDisposed || _TextView.IsDisposing)
			{
				TextDocument textDocument = SolriNex.Documents.GetTextDocument(_FullDocName);
				if (textDocument != null)
					_TextView = textDocument.FirstView;
			}
			if (_TextView == null)
				return null;

			// Restore ViewPosition
			_TextView.SetTopLine(m_TopLine);

			// Give focus to the restored view and return it to the caller:
			_TextView.SetFocus();
			return _TextView;
		}

		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void UnsubscribeEvents()
		{
			EventNexus.DocumentRenamed -= new DocumentRenamedEventHandler(EventNexus_DocumentRenamed);
		}

    public string FullDocName { get { return _FullDocName; } }

    public int LinesInView { get { return m_LinesInView; } }
    public int TopLine { get { return m_TopLine; } }
	}
}
