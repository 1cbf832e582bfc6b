using DevExpress.SolriNex.Interop.OLE.Helpers;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// An undo unit that keeps a document's top line and selection: undoing it scrolls the document's active view
	/// back to that line and selects that range again, and its reverse keeps the view as it was before the undo.
	/// </summary>
	public class SaveSelectionUndoUnit : UndoUnit
	{
		private readonly TextDocument _TextDocument;
		private readonly int _TopLine;
		private readonly SourceRange _Selection;

		public SaveSelectionUndoUnit(TextDocument textDocument)
			: this(textDocument, GetTopLine(textDocument), GetSelection(textDocument))
		{
		}

		public SaveSelectionUndoUnit(TextDocument textDocument, int topLine, SourceRange selection)
		{
			_TextDocument = textDocument;
			_TopLine = topLine;
			_Selection = selection;
		}

		private static int GetTopLine(TextDocument textDocument)
		{
			TextView view = textDocument == null ? null : textDocument.ActiveView;
			return view == null ? 0 : view.TopLine;
		}

		private static SourceRange GetSelection(TextDocument textDocument)
		{
			TextView view = textDocument == null ? null : textDocument.ActiveView;
			return view == null ? SourceRange.Empty : view.GetSelectionRange();
		}

		protected override void Execute()
		{
			TextView view = _TextDocument == null ? null : _TextDocument.ActiveView;
			if (view == null)
				return;
			if (_TopLine > 0)
				view.SetTopLine(_TopLine);
			if (!_Selection.IsEmpty)
				view.Select(_Selection, false);
		}

		protected override UndoUnit ReverseUnit()
		{
			return new SaveSelectionUndoUnit(_TextDocument);
		}

		protected override string Description
		{
			get { return "Selection"; }
		}
	}
}
