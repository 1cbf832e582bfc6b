/*
 * Wraps an undo grouping whose lifetime is tied to an object. A subclass constructor opens it
 * through Open, and Close or Abort through ICompoundAction, or Dispose, ends it. The m_IsOpen flag
 * lets the ending calls reach the subclass only while the grouping is open. m_SaveSelection is
 * fixed at initialization and handed to Close. Helpers let subclasses push a selection-saving unit
 * into a document's OLE undo manager.
 */
using System;

using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.ZenmeRix.TextBuffers
{
	internal abstract class CompoundAction : ICompoundAction, IDisposable
	{
		/// <summary>
		/// True only when the subclass's Open succeeded and no Close or Abort has succeeded since.
		/// </summary>
		private bool m_IsOpen = false;
		private bool m_SaveSelection = false;

		protected abstract bool Abort();
		protected abstract bool Close(bool saveSelection);
		protected abstract bool Open(string description, bool saveSelection);
		protected abstract bool Open(string description, int topLine, SourceRange selection, string fileName);

		/// <summary>
		/// Lets a subclass skip opening at construction and call one of the Initialize overloads
		/// itself.
		/// </summary>
		protected CompoundAction() { }

		public CompoundAction(string description) : this(description, false) { }
		public CompoundAction(string description, bool saveSelection)
		{
			Initialize(description, saveSelection);
		}
		public CompoundAction(string description, int topLine, SourceRange selection)
		{
			Initialize(description, topLine, selection);
		}
		public CompoundAction(string description, int topLine, SourceRange selection, string fileName)
		{
			Initialize(description, topLine, selection, fileName);
		}

		protected void Initialize(string description, bool saveSelection)
		{
			if(description == null)
				description = string.Empty;
			m_SaveSelection = saveSelection;
			m_IsOpen = Open(description, saveSelection);
		}
		protected void Initialize(string description, int topLine, SourceRange selection)
		{
			Initialize(description, topLine, selection, null);
		}
		/// <summary>
		/// Passing an explicit selection always turns selection saving on for Close, whatever the
		/// caller wanted.
		/// </summary>
		protected void Initialize(string description , int topLine , SourceRange selection , string fileName)
		{
			if(description == null)
				description = string.Empty;
			m_SaveSelection = true;
			m_IsOpen = Open(description, topLine, selection, fileName);
		}

		protected void AddSaveSelectionUndoUnit(TextDocument textDocument)
		{
			if(textDocument == null)
				return;

			Microsoft.VisualStudio.OLE.Interop.IOleUndoManager undoManager = textDocument.UndoManager;

			if(undoManager == null)
				return;

			DevExpress.SolriNex.Core.SaveSelectionUndoUnit unit = new DevExpress.SolriNex.Core.SaveSelectionUndoUnit(textDocument);

			AddUnit(undoManager, unit);
		}
		protected void AddSaveSelectionUndoUnit(TextDocument textDocument, int topLine, SourceRange selection)
		{
			if(textDocument == null)
				return;

			Microsoft.VisualStudio.OLE.Interop.IOleUndoManager undoManager = textDocument.UndoManager;

			if(undoManager == null)
				return;

			DevExpress.SolriNex.Core.SaveSelectionUndoUnit unit = new DevExpress.SolriNex.Core.SaveSelectionUndoUnit(textDocument, topLine, selection);

			AddUnit(undoManager, unit);
		}

		/// <summary>
		/// Only units whose UnitObject is an IOleUndoUnit reach the manager; any other unit is
		/// dropped without notice.
		/// </summary>
		private void AddUnit(Microsoft.VisualStudio.OLE.Interop.IOleUndoManager undoManager, DevExpress.SolriNex.Interop.OLE.Helpers.IUndoUnit unit)
		{
			if(undoManager == null || unit == null)
				return;

			Microsoft.VisualStudio.OLE.Interop.IOleUndoUnit undoUnit = unit.UnitObject as Microsoft.VisualStudio.OLE.Interop.IOleUndoUnit;

			if(undoUnit != null)
				undoManager.Add(undoUnit);
		}
		#region ICompoundAction Members

		void ICompoundAction.Abort()
		{
			if(!m_IsOpen)
				return;

			// Stores the negation of the result, so a failed abort leaves the action open and a
			// later Close or Dispose can still try to end it.
			m_IsOpen = ! Abort();
		}
		void ICompoundAction.Close()
		{
			if(!m_IsOpen)
				return;

			m_IsOpen = ! Close(m_SaveSelection);
		}

		#endregion
		#region IDisposable Members

		/// <summary>
		/// Dispose closes rather than aborts, so a using block commits the grouping; once the
		/// action has ended, this does nothing.
		/// </summary>
		void IDisposable.Dispose()
		{
			((ICompoundAction)this).Close();
		}

		#endregion
	}
}
