/*
 * Debugger mode-change event data holding a dbgEventReason. The reason is read-only to handlers
 * and changes only through internal SetValues or the virtual ClearValues, which subclasses extend.
 */
using System;
using EnvDTE;

namespace DevExpress.SolriNex.Core
{
	public class DebuggerEnterModeEventArgs : EventArgs
	{
		private dbgEventReason _Reason;

		public DebuggerEnterModeEventArgs() { ClearValues(); }
		public DebuggerEnterModeEventArgs(dbgEventReason reason)
		{
			_Reason = reason;
		}

		protected internal virtual void ClearValues()
		{
			_Reason = default(dbgEventReason);
		}

		internal void SetValues(dbgEventReason reason)
		{
			_Reason = reason;
		}

		public dbgEventReason Reason { get { return _Reason; } }
	}
}
