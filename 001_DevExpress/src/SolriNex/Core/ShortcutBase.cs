/*
 * Holds a keyboard shortcut as Alt, Shift and Ctrl flags, an extended flag, a key state and a key
 * code, and raises Changed each time one of them is set to a different value.
 */
using System;


namespace DevExpress.SolriNex.Core
{
	public class ShortcutBase
	{
		#region Fields
		protected bool _Alt = false;
		protected bool _Shift = false;
		protected bool _Ctrl = false;
		protected bool _Extended = false;
		protected int _KeyState = 0;
		protected int _KeyCode = 0;
		#endregion

		public ShortcutBase() : base() 
		{
		}
		#region Events

		public event EventHandler Changed;

		/// <summary>
		/// Virtual so subclasses can react to each change; the sender is this object and the
		/// arguments are always EventArgs.Empty.
		/// </summary>
		protected virtual void OnChanged()
		{
			if (Changed != null)
				Changed(this, EventArgs.Empty);
		}
		#endregion

		#region Properties
		public bool Alt
		{
			get { return _Alt; }
			set
			{
				// Assigning the current value returns early, so Changed fires only on a real
				// change, e.g. setting Alt to true twice raises it once; the other setters follow
				// the same rule.
				if (_Alt == value)
					return;
				_Alt = value;
				OnChanged();
			}
		}

		public bool Shift
		{
			get { return _Shift; }
			set
			{
				if (_Shift == value)
					return;
				_Shift = value;
				OnChanged();
			}
		}

		public bool Ctrl
		{
			get { return _Ctrl; }
			set
			{
				if (_Ctrl == value)
					return;
				_Ctrl = value;
				OnChanged();
			}
		}

		public bool Extended
		{
			get { return _Extended; }
			set
			{
				if (_Extended == value)
					return;
				_Extended = value;
				OnChanged();
			}
		}

		public int KeyState
		{
			get { return _KeyState; }
			set
			{
				if (_KeyState == value)
					return;
				_KeyState = value;
				OnChanged();
			}
		}

		public int KeyCode
		{
			get { return _KeyCode; }
			set
			{
				if (_KeyCode == value)
					return;
				_KeyCode = value;
				OnChanged();
			}
		}
		#endregion
	}
}
