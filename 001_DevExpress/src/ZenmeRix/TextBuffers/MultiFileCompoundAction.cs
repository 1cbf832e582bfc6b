/*
 * Groups edits across documents into one Visual Studio linked undo transaction. Open starts it
 * through VsLinkedUndoTransactionManager, Close commits it and Abort cancels it. Each logs and
 * returns false on a failed HRESULT, so the base class keeps the action open. Selection undo units
 * go in right after opening and, when asked, just before closing, on the named file's document or
 * the active one. While Close runs, a static flag exposed through DocumentSavedByCompoundAction is
 * raised.
 */
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;
using static DevExpress.ZenmeRix.Interop.VisualStudioServices;
using DevExpress.ZenmeRix.Win32;

namespace DevExpress.ZenmeRix.TextBuffers
{
	internal class MultiFileCompoundAction : CompoundAction
	{
		/// <summary>
		/// Shared by every instance rather than kept per action; true only for the span of a Close
		/// call.
		/// </summary>
		private static bool _DocumentSavedByCompoundAction;

		public MultiFileCompoundAction(string description, bool saveSelection) : base(description, saveSelection) { }
		public MultiFileCompoundAction(string description, int topLine, SourceRange selection) : base(description, topLine, selection) { }
		public MultiFileCompoundAction(string description, int topLine, SourceRange selection, string fileName) : base(description, topLine, selection, fileName) { }

		private void AddSaveSelectionUndoUnit()
		{
			TextDocument textDocument = DevExpress.SolriNex.Core.SolriNex.Documents.ActiveTextDocument;

			if(textDocument != null)
				AddSaveSelectionUndoUnit(textDocument);
		}
		private void AddSaveSelectionUndoUnit(int topLine, SourceRange selection)
		{
			AddSaveSelectionUndoUnit(topLine, selection, null);
		}
		private void AddSaveSelectionUndoUnit(int topLine, SourceRange selection, string fileName)
		{
			TextDocument textDocument;

			// A non-empty file name picks that file's document; otherwise the active document is
			// used, and nothing is added if neither exists.
			if(! string.IsNullOrEmpty(fileName))
				textDocument = DevExpress.SolriNex.Core.SolriNex.Documents.GetTextDocument(fileName);
			else
				textDocument = DevExpress.SolriNex.Core.SolriNex.Documents.ActiveTextDocument;

			if(textDocument != null)
				AddSaveSelectionUndoUnit(textDocument, topLine, selection);
		}

		protected override bool Abort()
		{
			int hr = VsLinkedUndoTransactionManager.AbortLinkedUndo();

			if(HResult.Failed(hr))
			{
				DevExpress.ZenmeRix.Diagnostics.TextBuffers.Log.SendErrorWithStackTrace("Bad HRESULT (0x{0:x8}) returned while calling IVsLinkedUndoTransactionManager.AbortLinkedUndo().", hr);

				return false;
			}

			return true;
		}
		protected override bool Close(bool saveSelection)
		{
			// Raised before the selection unit is added and the transaction is closed, then
			// cleared in finally, so it returns to false even if CloseLinkedUndo throws.
			_DocumentSavedByCompoundAction = true;

			try
			{
				// The closing selection unit always comes from the active document, even when Open
				// used a named file.
				if(saveSelection)
					AddSaveSelectionUndoUnit();

				int hr = VsLinkedUndoTransactionManager.CloseLinkedUndo();

				if(HResult.Failed(hr))
				{
					DevExpress.ZenmeRix.Diagnostics.TextBuffers.Log.SendErrorWithStackTrace("Bad HRESULT (0x{0:x8}) returned while calling IVsLinkedUndoTransactionManager.CloseLinkedUndo().", hr);

					return false;
				}

				return true;
			}
			finally
			{
				_DocumentSavedByCompoundAction = false;
			}
		}
		protected override bool Open(string description, bool saveSelection)
		{
			int hr = VsLinkedUndoTransactionManager.OpenLinkedUndo(2, description);

			if(HResult.Failed(hr))
			{
				DevExpress.ZenmeRix.Diagnostics.TextBuffers.Log.SendErrorWithStackTrace("Bad HRESULT (0x{0:x8}) returned while calling IVsLinkedUndoTransactionManager.OpenLinkedUndo().", hr);

				return false;
			}

			// The unit is added only after the transaction opened successfully, so it is recorded
			// while the linked transaction is open.
			if(saveSelection)
				AddSaveSelectionUndoUnit();

			return true;
		}
		protected override bool Open(string description, int topLine, SourceRange selection, string fileName)
		{
			int hr = VsLinkedUndoTransactionManager.OpenLinkedUndo(2, description);

			if(HResult.Failed(hr))
			{
				DevExpress.ZenmeRix.Diagnostics.TextBuffers.Log.SendErrorWithStackTrace("Bad HRESULT (0x{0:x8}) returned while calling IVsLinkedUndoTransactionManager.OpenLinkedUndo().", hr);

				return false;
			}

			// Unlike the other overload, this one always adds the starting selection unit, using
			// the given top line and selection.
			AddSaveSelectionUndoUnit(topLine, selection, fileName);

			return true;
		}

		internal static bool DocumentSavedByCompoundAction
		{
			get { return _DocumentSavedByCompoundAction; }
		}
	}
}
