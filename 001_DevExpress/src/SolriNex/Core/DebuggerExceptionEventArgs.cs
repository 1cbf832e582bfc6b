/*
 * Debugger exception event data in which type, name, numeric code and description are read-only,
 * while ExceptionAction has a public setter so handlers can change it. Internal SetValues and
 * ClearValues refill one instance. Clearing leaves the strings null, the code 0 and the action at
 * its enum default.
 */
using System;
using EnvDTE;

namespace DevExpress.SolriNex.Core
{
	public class DebuggerExceptionEventArgs : EventArgs
	{
		private string _ExceptionType;
		private string _Name;
		private int _Code;
		private string _Description;
		private dbgExceptionAction _ExceptionAction;

		public DebuggerExceptionEventArgs() { ClearValues(); }
		public DebuggerExceptionEventArgs(string exceptionType, string name, int code, string description, dbgExceptionAction exceptionAction)
		{
			SetValues(exceptionType, name, code, description, exceptionAction);
		}

		internal void ClearValues()
		{
			_ExceptionType = null;
			_Name = null;
			_Code = 0;
			_Description = null;
			_ExceptionAction = default(dbgExceptionAction);
		}

		/// <summary>
		/// Stores every value as given with no null replacement, so any of the string properties
		/// can be null.
		/// </summary>
		internal void SetValues(string exceptionType, string name, int code, string description, dbgExceptionAction exceptionAction)
		{
			_ExceptionType = exceptionType;
			_Name = name;
			_Code = code;
			_Description = description;
			_ExceptionAction = exceptionAction;
		}

		public string ExceptionType { get { return _ExceptionType; } }
		public string Name { get { return _Name; } }
		public int Code { get { return _Code; } }
		public string Description { get { return _Description; } }
		public dbgExceptionAction ExceptionAction { get { return _ExceptionAction; } set { _ExceptionAction = value; } }
	}
}
