/*
 * Modifier-key state event data whose Shift, Ctrl and Alt positions and transition times are read
 * live from the shared KeyStateEventsManager instance on each access. Unlike the lock-key event
 * data, none of these properties can be set.
 */
using System;

namespace DevExpress.SolriNex.Core
{
	public class ModifierKeyStateChangedEventArgs : BaseKeyEventArgs
	{
		internal ModifierKeyStateChangedEventArgs(int keyCode, int keyState) : base(keyCode, keyState) { }

		public KeyPosition ShiftPosition
		{
			get { return KeyStateEventsManager.Instance.ShiftPosition; }
		}

		public KeyPosition CtrlPosition
		{
			get { return KeyStateEventsManager.Instance.CtrlPosition; }
		}

		public KeyPosition AltPosition
		{
			get { return KeyStateEventsManager.Instance.AltPosition; }
		}

		public DateTime ShiftTransition
		{
			get { return KeyStateEventsManager.Instance.ShiftTransition; }
		}

		public DateTime CtrlTransition
		{
			get { return KeyStateEventsManager.Instance.CtrlTransition; }
		}

		public DateTime AltTransition
		{
			get { return KeyStateEventsManager.Instance.AltTransition; }
		}
	}
}
