/*
 * Holds a context string a provider may set; a new instance holds null until ClearValues sets it
 * empty.
 */
using System;
using DevExpress.ZenmeRix.ErrorHandling;
namespace DevExpress.Refactor.Core
{
	public class GetAvailabilityContextStringEventArgs : EventArgs
	{
		private string _Context;
		internal GetAvailabilityContextStringEventArgs()
		{
		}

		internal void ClearValues()
		{
			_Context = string.Empty;
		}

    public string Context
    {
			get { return _Context; }
			set { _Context = value; }
    }
	}
}
