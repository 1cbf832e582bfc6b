/*
 * Exposes help-request data as plain public fields that handlers read and set directly.
 */
using System;
namespace DevExpress.SolriNex.Core
{
	public class ShowHelpEventArgs : EventArgs
	{
		public Action Action;
		public object VarIn;
		public object VarOut;
		public bool Handled;

		public ShowHelpEventArgs()
		{
		}
	}
}
