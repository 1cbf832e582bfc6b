/*
 * Carries the refactoring providers offered as smart tag commands. The array is stored by
 * reference, so element changes a handler makes are seen by whoever passed it in.
 */
using System;
using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.Core
{
	public class SmartTagShowingEventArgs : EventArgs
	{
		private RefactoringProviderBase[] _SmartTagCommands;

		public SmartTagShowingEventArgs() : base()
		{
			ClearValues();
		}

		public SmartTagShowingEventArgs(RefactoringProviderBase[] commands) : base()
		{
			SetValues(commands);
		}

		protected internal virtual void ClearValues()
		{
			_SmartTagCommands = null;
		}

		protected internal void SetValues(RefactoringProviderBase[] commands)
		{
			_SmartTagCommands = commands;
		}

		public RefactoringProviderBase[] Commands { get { return _SmartTagCommands; } }
	}
}
