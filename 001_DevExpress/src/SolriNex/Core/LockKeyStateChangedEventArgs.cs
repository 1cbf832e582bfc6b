/*
 * Lock-key state event data in which the key code and state come from the base class. The
 * position, transition-time and engaged properties read the shared KeyStateEventsManager instance
 * on every access, so they show its current values rather than a copy taken when the args were
 * built.
 */
using System;

namespace DevExpress.SolriNex.Core
{
	public class LockKeyStateChangedEventArgs : BaseKeyEventArgs
	{
		internal LockKeyStateChangedEventArgs(int keyCode, int keyState) : base(keyCode, keyState) { }
		public KeyPosition NumLockPosition
		{
			get { return KeyStateEventsManager.Instance.NumLockPosition; }
		}

		public KeyPosition CapsLockPosition
		{
			get { return KeyStateEventsManager.Instance.CapsLockPosition; }
		}

		public KeyPosition ScrollLockPosition
		{
			get { return KeyStateEventsManager.Instance.ScrollLockPosition; }
		}

		public DateTime NumLockTransiotion
		{
			get { return KeyStateEventsManager.Instance.NumLockTransition; }
		}

		public DateTime CapsLockTransiotion
		{
			get { return KeyStateEventsManager.Instance.CapsLockTransition; }
		}

		public DateTime ScrollLockTransiotion
		{
			get { return KeyStateEventsManager.Instance.ScrollLockTransition; }
		}

		/// <summary>
		/// Setting an engaged property writes through to the shared manager, so the change is seen
		/// by every later reader, not just by this event.
		/// </summary>
		public bool NumLockEngaged
		{
			get { return KeyStateEventsManager.Instance.NumLockEngaged; }
			set { KeyStateEventsManager.Instance.NumLockEngaged = value; }
		}

		public bool CapsLockEngaged
		{
			get { return KeyStateEventsManager.Instance.CapsLockEngaged; }
			set { KeyStateEventsManager.Instance.CapsLockEngaged = value; }
		}

		public bool ScrollLockEngaged
		{
			get { return KeyStateEventsManager.Instance.ScrollLockEngaged; }
			set { KeyStateEventsManager.Instance.ScrollLockEngaged = value; }
		}
	}
}
