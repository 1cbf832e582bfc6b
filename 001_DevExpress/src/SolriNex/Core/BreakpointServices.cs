/*
 * Finds and toggles debugger breakpoints through the development environment's automation object.
 * Toggle deletes a breakpoint already on the given line of the active file; otherwise it moves the
 * caret to that line and runs the environment's toggle-breakpoint command, which acts at the
 * caret.
 */
using System;
using EnvDTE;
using DevExpress.SolriNex.Diagnostics.Core;


namespace DevExpress.SolriNex.Core
{
	public sealed class BreakpointServices : Service
	{
		public BreakpointServices()
		{
		}

		#region Service Members

		protected internal override string Name
		{
			get { return "Breakpoints"; }
		}

		public Breakpoint Get(string fileName, int lineNumber)
		{
			EnvDTE.Breakpoints lBreakpoints = ((_DTE)SolriNex.ApplicationObject).Debugger.Breakpoints;
			foreach (Breakpoint lBreakpoint in lBreakpoints)
			{
				// Matches by exact file-name string and line; the first match is returned, or null
				// when none matches.
				if (lBreakpoint.File == fileName && lBreakpoint.FileLine == lineNumber)
					return lBreakpoint;
			}
			return null;
		}

		public void Toggle(int lineNumber)
		{
			Breakpoint lBreakpoint = Get(SolriNex.File.Active, lineNumber);

			// If breakpoint at line, delete it and exit.
			if (lBreakpoint != null)
			{
				// Only the adding path below is inside the try block, so exceptions from Delete
				// reach the caller.
				lBreakpoint.Delete();
				return;
			}

			try
			{
				// If no breakpoint at line, toggle one.
				TextView lTextView = SolriNex.TextViews.Active;
				// With no active view the caret is not moved, and the command acts wherever the
				// caret already is.
				if (lTextView != null)
					lTextView.Caret.MoveTo(lineNumber, 1);
				((_DTE)SolriNex.ApplicationObject).ExecuteCommand("Debug.ToggleBreakpoint", "");
			}
			catch (Exception ex)
			{
				// Failures are logged and not rethrown, so the caller gets no signal that no
				// breakpoint was added.
				Log.SendException(ex);
			}
		}
		#endregion
	}
}
