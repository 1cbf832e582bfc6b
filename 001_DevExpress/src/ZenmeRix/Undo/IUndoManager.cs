using System;
using DevExpress.SolriNex.Interop.OLE.Helpers;
using DevExpress.ZenmeRix.TextBuffers;

namespace DevExpress.ZenmeRix.Undo
{
	public enum UndoRedoActionType
	{
		UndoAction,
		RedoAction
	}

	/// <summary>
	/// The undo and redo stacks over the host's OLE undo manager, newest first.
	/// </summary>
	public interface IUndoManager
	{
		Microsoft.VisualStudio.OLE.Interop.IOleUndoManager OleUndoManager { get; }
		IUndoRedoAction[] GetRedoActions();
		IUndoRedoAction[] GetRedoActions(int maxCount);
		IUndoRedoAction[] GetUndoActions();
		IUndoRedoAction[] GetUndoActions(int maxCount);
		IUndoRedoAction GetRedoAction(int index);
		IUndoRedoAction GetUndoAction(int index);
		void Redo(IUndoRedoAction action);
		void Undo(IUndoRedoAction action);
		IUndoRedoAction LastRedoAction { get; }
		IUndoRedoAction LastUndoAction { get; }
		int RedoCount { get; }
		int UndoCount { get; }
	}

	/// <summary>
	/// The undo manager of one text buffer.
	/// </summary>
	public interface ITextBufferUndoManager : IUndoManager
	{
		ITextBuffer TextBuffer { get; }
	}

	/// <summary>
	/// One entry of an undo or redo stack: its place (Index) in the stack of its Type.
	/// </summary>
	public interface IUndoRedoAction
	{
		string Description { get; }
		object Object { get; }
		IUndoManager UndoManager { get; }
		int Index { get; }
		UndoRedoActionType Type { get; }
		IUndoUnit UndoUnit { get; }
	}

	/// <summary>
	/// Undo or redo of some actions of an undo manager.
	/// </summary>
	public abstract class UndoRedoActionsEventArgs : EventArgs
	{
		private readonly IUndoManager _UndoManager;
		private readonly IUndoRedoAction[] _Actions;

		protected UndoRedoActionsEventArgs(IUndoManager undoManager, IUndoRedoAction[] actions)
		{
			_UndoManager = undoManager;
			_Actions = actions;
		}

		public IUndoManager UndoManager
		{
			get { return _UndoManager; }
		}

		public IUndoRedoAction[] Actions
		{
			get { return _Actions; }
		}
	}

	/// <summary>
	/// Undo or redo of the actions about to run; Cancel stops the host's command.
	/// </summary>
	public class UndoRedoActionExecutingEventArgs : UndoRedoActionsEventArgs
	{
		private bool _Cancel;

		public UndoRedoActionExecutingEventArgs(IUndoManager undoManager, IUndoRedoAction[] actions)
			: base(undoManager, actions)
		{
		}

		public bool Cancel
		{
			get { return _Cancel; }
			set { _Cancel = value; }
		}
	}

	/// <summary>
	/// Undo or redo of the actions that a handler cancelled.
	/// </summary>
	public class UndoRedoActionCancelledEventArgs : UndoRedoActionsEventArgs
	{
		public UndoRedoActionCancelledEventArgs(IUndoManager undoManager, IUndoRedoAction[] actions)
			: base(undoManager, actions)
		{
		}
	}

	/// <summary>
	/// Undo or redo done, named by the description of its last action.
	/// </summary>
	public class UndoRedoActionExecutedEventArgs : EventArgs
	{
		private readonly IUndoManager _UndoManager;
		private readonly string _Description;

		public UndoRedoActionExecutedEventArgs(IUndoManager undoManager, string description)
		{
			_UndoManager = undoManager;
			_Description = description;
		}

		public IUndoManager UndoManager
		{
			get { return _UndoManager; }
		}

		public string Description
		{
			get { return _Description; }
		}
	}

	public delegate void UndoRedoActionExecutingEventHandler(UndoRedoActionExecutingEventArgs ea);
	public delegate void UndoRedoActionCancelledEventHandler(UndoRedoActionCancelledEventArgs ea);
	public delegate void UndoRedoActionExecutedEventHandler(UndoRedoActionExecutedEventArgs ea);
}
