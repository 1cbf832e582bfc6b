/*
 * Event data carrying popup menu colors; null assignments are ignored, so a value once set can be
 * replaced but never cleared.
 */
using System;

namespace DevExpress.SolriNex.Core
{
	public class GetSmartTagItemColorsEventArgs : EventArgs
	{
		private SmartTagPopupMenuColors _PopupMenuColors = null;
		
		public SmartTagPopupMenuColors PopupMenuColors
		{
			get
			{
				return _PopupMenuColors;
			}
			set
			{
				if (value == null)
					return;
				_PopupMenuColors = value;
			}
		}
	}
}
