using System;
using System.Windows.Forms;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// The shared state of the modifier keys (Shift, Ctrl, Alt) and the lock keys (Num, Caps,
	/// Scroll) that the key state event args read: where each key stands now and when it last
	/// changed. A position is read from the keyboard at the moment it is asked for; a change
	/// seen since the last reading stamps the key's transition time.
	/// </summary>
	internal class KeyStateEventsManager
	{
		static readonly KeyStateEventsManager _Instance = new KeyStateEventsManager();
		static readonly Keys[] _TrackedKeys = { Keys.ShiftKey, Keys.ControlKey, Keys.Menu, Keys.NumLock, Keys.CapsLock, Keys.Scroll };
		readonly KeyPosition[] _Positions = new KeyPosition[_TrackedKeys.Length];
		readonly DateTime[] _Transitions = new DateTime[_TrackedKeys.Length];
		readonly bool[] _Engaged = new bool[3];

		KeyStateEventsManager()
		{
			for (int i = 0; i < _TrackedKeys.Length; i++)
			{
				_Positions[i] = ReadPosition(_TrackedKeys[i]);
				_Transitions[i] = DateTime.Now;
			}
			// The low bit of a lock key's keyboard state is set while the lock is on.
			byte[] keyboard = new byte[256];
			Win32.NativeMethods.GetKeyboardState(keyboard);
			_Engaged[0] = (keyboard[(int)Keys.NumLock] & 1) != 0;
			_Engaged[1] = (keyboard[(int)Keys.CapsLock] & 1) != 0;
			_Engaged[2] = (keyboard[(int)Keys.Scroll] & 1) != 0;
		}

		public static KeyStateEventsManager Instance
		{
			get { return _Instance; }
		}

		static KeyPosition ReadPosition(Keys key)
		{
			// The high bit of the asynchronous key state is set while the key is held.
			return SolriNex.Key.GetAsyncKeyState((int)key) < 0 ? KeyPosition.Down : KeyPosition.Up;
		}
		KeyPosition Position(int index)
		{
			KeyPosition position = ReadPosition(_TrackedKeys[index]);
			if (position != _Positions[index])
			{
				_Positions[index] = position;
				_Transitions[index] = DateTime.Now;
			}
			return position;
		}
		DateTime Transition(int index)
		{
			Position(index);
			return _Transitions[index];
		}

		public KeyPosition ShiftPosition { get { return Position(0); } }
		public KeyPosition CtrlPosition { get { return Position(1); } }
		public KeyPosition AltPosition { get { return Position(2); } }
		public KeyPosition NumLockPosition { get { return Position(3); } }
		public KeyPosition CapsLockPosition { get { return Position(4); } }
		public KeyPosition ScrollLockPosition { get { return Position(5); } }

		public DateTime ShiftTransition { get { return Transition(0); } }
		public DateTime CtrlTransition { get { return Transition(1); } }
		public DateTime AltTransition { get { return Transition(2); } }
		public DateTime NumLockTransition { get { return Transition(3); } }
		public DateTime CapsLockTransition { get { return Transition(4); } }
		public DateTime ScrollLockTransition { get { return Transition(5); } }

		public bool NumLockEngaged
		{
			get { return _Engaged[0]; }
			set { _Engaged[0] = value; }
		}
		public bool CapsLockEngaged
		{
			get { return _Engaged[1]; }
			set { _Engaged[1] = value; }
		}
		public bool ScrollLockEngaged
		{
			get { return _Engaged[2]; }
			set { _Engaged[2] = value; }
		}
	}
}
