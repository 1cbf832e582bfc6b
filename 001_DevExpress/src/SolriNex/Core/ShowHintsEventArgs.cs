/*
 * Reports whether hints are enabled; the value is fixed at construction and read-only afterwards.
 */
using System;
namespace DevExpress.SolriNex.Core
{
	public class ShowHintsEventArgs : EventArgs
	{
		private bool _HintsEnabled;

		public ShowHintsEventArgs(bool aHintsEnabled)
		{
			_HintsEnabled = aHintsEnabled;
		}

		public bool HintsEnabled { get { return _HintsEnabled; } }
	}
}
