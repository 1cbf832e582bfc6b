/*
 * Carries a command-status query for an action: which text is wanted, plus the current status and
 * text, which handlers may overwrite while Action and NeededText stay read-only. ClearValues
 * empties every field and SetValues fills all four, so an existing instance can be refilled.
 */
using System;
using EnvDTE;

namespace DevExpress.SolriNex.Core
{
	public class QueryStatusEventArgs : EventArgs
	{
		private Action _Action;
		private vsCommandStatusTextWanted _NeededText;
		private vsCommandStatus _Status;
		private object _ActionText;

		internal QueryStatusEventArgs() : base()
		{
			ClearValues();
		}

		internal QueryStatusEventArgs(Action action, vsCommandStatusTextWanted neededText, vsCommandStatus status, object actionText) : base()
		{
			SetValues(action, neededText, status, actionText);
		}

		internal void ClearValues()
		{
			_Action = null;
			// Zero casts to no flags of either EnvDTE enum, so the cleared state requests no text
			// and reports no status flag.
			_NeededText = 0;
			_Status = 0;
			_ActionText = null;
		}

		internal void SetValues(Action action, vsCommandStatusTextWanted neededText, vsCommandStatus status, object ActionText)
		{
			_Action = action;
			_NeededText = neededText;
			_Status = status;
			_ActionText = ActionText;
		}
		public Action Action { get { return _Action; } }

		public vsCommandStatusTextWanted NeededText { get { return _NeededText; } }

		public vsCommandStatus Status { get { return _Status; } set { _Status = value; } }

		public object ActionText { get { return _ActionText; } set { _ActionText = value; } }

		[Obsolete("Use QueryStatusEventArgs.Action")]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public Action Command { get { return _Action; } }
	}
}
