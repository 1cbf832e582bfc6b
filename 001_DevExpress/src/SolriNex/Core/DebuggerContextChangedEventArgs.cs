/*
 * Debugger context event data holding the EnvDTE process, program, thread and stack frame. The
 * properties are read-only to handlers. Internal SetValues and ClearValues let the raiser refill
 * or empty one instance, and the parameterless constructor starts with all four null.
 */
using System;
using EnvDTE;

namespace DevExpress.SolriNex.Core
{
	public class DebuggerContextChangedEventArgs : EventArgs
	{
		private Process _Process;
		private Program _Program;
		private Thread _Thread;
		private EnvDTE.StackFrame _StackFrame;

		internal DebuggerContextChangedEventArgs() { ClearValues(); }
		internal DebuggerContextChangedEventArgs(Process process, Program program, Thread thread, EnvDTE.StackFrame stackFrame)
		{
			SetValues(process, program, thread, stackFrame);
		}

		internal void ClearValues()
		{
			_Process = null;
			_Program = null;
			_Thread = null;
			_StackFrame = null;
		}

		internal void SetValues(Process process, Program program, Thread thread, EnvDTE.StackFrame stackFrame)
		{
			_Process = process;
			_Program = program;
			_Thread = thread;
			_StackFrame = stackFrame;
		}

		public Process Process { get { return _Process; } }
		public Program Program { get { return _Program; } }
		public Thread Thread { get { return _Thread; } }
		public EnvDTE.StackFrame StackFrame { get { return _StackFrame; } }
	}
}
