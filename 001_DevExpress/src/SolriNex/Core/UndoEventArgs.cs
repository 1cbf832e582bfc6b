/*
 * Abstract base holding an undo or redo description. ClearValues and SetValues are virtual so
 * derived types extend them to reset their own fields, and ClearValues leaves an empty string
 * rather than null.
 */
using System;
using DevExpress.SolriNex;
using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.Core
{
	public abstract class UndoEventArgs : EventArgs
	{
		private string _Description;

		internal UndoEventArgs()
			: base()
		{
			ClearValues();
		}
		internal UndoEventArgs(string description)
			: base()
		{
			SetValues(description);
		}
		protected internal virtual void ClearValues()
		{
			_Description = string.Empty;
		}

		protected internal virtual void SetValues(string description)
		{
			_Description = description;
		}

		public string Description { get { return _Description; } }
	}
}
