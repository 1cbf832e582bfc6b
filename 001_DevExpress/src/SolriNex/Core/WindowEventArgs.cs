/*
 * Wraps an EnvDTE Window for window events, passed at construction and exposed read-only.
 */
using System;
using EnvDTE;

namespace DevExpress.SolriNex.Core
{
	public class WindowEventArgs : EventArgs
	{
		private Window _Window;

		public WindowEventArgs(Window aWindow) : base()
		{
			_Window = aWindow;
		}

		public Window Window { get { return _Window; } }
	}
}
