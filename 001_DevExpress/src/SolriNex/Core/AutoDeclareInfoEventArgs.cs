/*
 * Holds a settable type name and a UseArgs flag, which start as an empty string and false.
 */
using System;

namespace DevExpress.SolriNex.Core
{
	public class AutoDeclareInfoEventArgs
	{
		string	_Type;
		bool	_UseArgs;

		public AutoDeclareInfoEventArgs() 
		{
			_Type = string.Empty;
			_UseArgs = false;
		}

		public bool UseArgs { get { return _UseArgs; } set { _UseArgs = value; } }
		public string Type { get { return _Type; } set { _Type = value; } }
	}
}
