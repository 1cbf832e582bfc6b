namespace DevExpress.SolriNex.Core
{
	using System;
	using System.Windows.Forms;
	using DevExpress.SolriNex.Common;

	using DevExpress.SolriNex.Win32;
	using System.Diagnostics;

	public abstract class BaseKeyEventArgs
	{
		#region Private Variables
		private int _KeyCode;
		private int _KeyState;
		private bool _RAltPressed;
		private Keys _ModifierKeys;
		#endregion
		#region KEYSTATE bit values constants & masks
		/// <summary>
		/// Bit layout of the key state: bit 31 transition, bit 30 previous state, bit 29 context
		/// code, bit 24 extended key, bits 16 to 23 scan code, bits 0 to 15 repeat count.
		/// </summary>
		private int KEYSTATE_TransitionStateFlag = -2147483648;
		private int KEYSTATE_PreviousKeyStateFlag = 1073741824;
		private int KEYSTATE_ContextCode = 536870912;
		private int KEYSTATE_ExtendedKeyFlag = 16777216;
		private int KEYSTATE_ScanCodeMask = 16711680;
		private int KEYSTATE_RepeatCountMask = 0x0000ffff;
		#endregion

		protected enum PreviousKeyState : int
		{
			Down, Up
		};

		internal BaseKeyEventArgs(int keyCode, int keyState)
		{
			_KeyCode = keyCode;
			_KeyState = keyState;
			// Modifier keys are sampled once at construction, so Ctrl and Shift reflect the moment
			// the args were created, not when a handler reads them.
			_ModifierKeys = Control.ModifierKeys;
			// A negative GetAsyncKeyState result means the high bit is set, which is what marks
			// the right Alt key as currently held.
			_RAltPressed = SolriNex.Key.GetAsyncKeyState(0xA5) < 0;  // VK_RMENU = 0xA5
		}

		/// <summary>
		/// Returns the previous state of the key. The previous state is not the state of the key immediately prior to the key press, but rather the state of the key before any key down messages were sent for the current key event. If the preceding key down message has been processed, and the previous state of the key is "up", then the system has generated WM_KEYUP at the conclusion of the processing of WM_KEYDOWN.
		/// </summary>
		/// <returns></returns>
		private PreviousKeyState GetPreviousKeyState()
		{
			// A cleared previous-state bit means the key was up before this message; a set bit
			// means it was already down, so this is a repeat.
			return (_KeyState & KEYSTATE_PreviousKeyStateFlag) != KEYSTATE_PreviousKeyStateFlag ? PreviousKeyState.Up : PreviousKeyState.Down;
		}
		private bool KeyCodeIsUnshiftedAndEquals(int keyCode)
		{
			return _KeyCode == keyCode && !CtrlKeyDown && !AltKeyDown && !ShiftKeyDown;
		}

		protected bool GetTransitionStateFlag()
		{
			return (_KeyState & KEYSTATE_TransitionStateFlag) == KEYSTATE_TransitionStateFlag;
		}

		public bool CheckKeyString(char[] chars, out string keyString)
		{
			keyString = DisplayName;
			char keyChar;
			bool result = CheckKeyChar(chars, out keyChar);
			if (result)
			{
				keyString = keyChar.ToString();
			}
			return result;
		}

		public bool CheckKeyChar(char[] chars, out char keyChar)
		{
			// Stays zero when no character in the array matches.
			keyChar = (char)0;
			// The first matching character wins, so order in the array sets priority.
			foreach (char ch in chars)
			{
				if (CheckKeyChar(ch))
				{
					keyChar = ch;
					return true;
				}
			}
			return false;
		}

		public bool CheckKeyChar(char ch)
		{
			unsafe
			{
				uint idProcess;
				// The keyboard layout of the process's main window thread decides which key and
				// modifiers produce the character.
				uint threadId = NativeMethods.GetWindowThreadProcessId(Process.GetCurrentProcess().MainWindowHandle, out idProcess);
				IntPtr layout = NativeMethods.GetKeyboardLayout((int)threadId);
				if( layout == IntPtr.Zero )
					return false;
				uint keyState = NativeMethods.VkKeyScanEx(ch, layout);
				// VkKeyScanEx packs the virtual key in the low byte and the shift state in the
				// next byte; bit values 1, 2 and 4 there are Shift, Ctrl and Alt.
				byte keyCode = (byte)(keyState & 0x000000ff);
				VkKeyShiftState shiftState = (VkKeyShiftState)(byte)((keyState & 0x0000ff00) >> 8);
				bool shift = ((byte)((int)shiftState & 1)) == 1;
				bool ctrl = ((byte)((int)shiftState & 2)) == 2;
				bool alt = ((byte)((int)shiftState & 4)) == 4;
				// Matches only when the key and all three modifiers agree exactly, so an extra
				// held modifier makes the check fail.
				return VirtualKey == keyCode && ShiftKeyDown == shift && CtrlKeyDown == ctrl && AltKeyDown == alt;
			}
		}

		/// <summary>
		/// The Virtual Key code of the key pressed by the user
		/// </summary>
		public int KeyCode { get { return _KeyCode; } }
	  
		/// <summary>
		/// A bit field which contains the code for the key, and state of the keyboard.
		/// </summary>
		public int KeyState { get { return _KeyState; } }

		/// <summary>
		/// Returns a copy of the original key state if this is a repeating key and for some unknown reason Visual Studio modified the PreviousKeyState bit.
		/// </summary>
		public int OriginalKeyState
		{
			get
			{
				if (KeyDownIsRepeated)
					return KeyState &~ KEYSTATE_PreviousKeyStateFlag;
				return KeyState;
			}
		}

		/// <summary>
		/// Returns the unshifted key code (e.g. VK_1 for the '!' character) for the key event. Use when investigating key bindings.
		/// </summary>
		public uint VirtualKey
		{
			get { return SolriNex.Key.MapVirtual(ScanCode); }
		}

		/// <summary>
		/// Returns the unshifted key code and uses the extended bit to locate the right-hand side virtual keys.
		/// </summary>
		public uint VirtualKeyLeftRight
		{
			get { return SolriNex.Key.MapVirtualLeftRight(ScanCode); }
		}

		/// <summary>
		/// Returns true if the Right-hand Alt key is pressed. This is used to workaround a bug introduced in Visual Studio 2005.
		/// Certain foreign language keyboards use Ctrl+Alt for special characters. In Visual Studio 2005 it was incorrectly
		/// assumed that Ctrl+Alt indicated that there was a Commulative Ctrl+Alt key pressed. This causes a problem 
		/// for users of those keyboards, because so many Ctrl+Alt key combinations were used for SolriNex features.
		/// </summary>
		public bool RAltPressed { get { return _RAltPressed; } }

		// KeyState methods and properties
		/// <summary>
		/// The keyboard layout's scancode
		/// </summary>
		public int ScanCode { get { return (_KeyState & KEYSTATE_ScanCodeMask) >> 16; } }

		/// <summary>
		/// The number of times the keydown command has been reported for this keystroke. 
		/// Usually 1, higher when user holds the key down.
		/// </summary>
		public int RepeatCount { get { return _KeyState & KEYSTATE_RepeatCountMask; } }

		/// <summary>
		/// True if this keydown message has been repeated. Use when you want respond to the first KeyDown, but not subsequent ones.
		/// </summary>
		public bool KeyDownIsRepeated { get { return GetPreviousKeyState() == PreviousKeyState.Down; } }
		/// <summary>
		/// Whether or not the Extended key flag is set in this event.
		/// </summary>
		public bool ExtendedKey { get { return (_KeyState & KEYSTATE_ExtendedKeyFlag) == KEYSTATE_ExtendedKeyFlag; } }

		/// <summary>
		/// True if the Alt key is down
		/// </summary>
		public bool AltKeyDown { get { return (_KeyState & KEYSTATE_ContextCode) == KEYSTATE_ContextCode; } }

		/// <summary>
		/// True if the Control key is down
		/// </summary>
		public bool CtrlKeyDown { get { return (_ModifierKeys & Keys.Control) == Keys.Control; } }

		/// <summary>
		/// True if the Shift key is down
		/// </summary>
		public bool ShiftKeyDown { get { return (_ModifierKeys & Keys.Shift) == Keys.Shift; } }

		/// <summary>
		/// True if the Control, Alt, and Shift keys are NOT down and the key is not an extended key.
		/// </summary>
		public bool NoShiftKeys { get { return !CtrlKeyDown && !ShiftKeyDown && !AltKeyDown && !ExtendedKey; } }

		/// <summary>
		/// True if the key pressed has code or text equivalent
		/// (i.e. if it's not Ctrl, Shift, Alt
		/// or in unusual circumstances NumLock, CapsLock, ScrollLock, or PrintScreen). That is, if there's a chance the user stuck an "A" in the document.
		/// </summary>
		public bool KeyHasSubstance
		{
			get
			{
				return !(
					   ((_KeyCode >= 0x10 && _KeyCode <= 0x12) || // VK_SHIFT || VK_CONTROL || VK_MENU
						(_KeyCode >= 0x5B && _KeyCode <= 0x5D) || // VK_LWIN || VK_RWIN || VK_APPS
						(_KeyCode == 0x14) || // VK_CAPITAL
						(_KeyCode == 0x90) || // VK_NUMLOCK
						(_KeyCode == 0x91) || // VK_SCROLL
						(_KeyCode == 0x2C))   // VK_SNAPSHOT
					);
			}
		}

		public string DisplayName
		{
			get
			{
				return SolriNex.Key.GetName(_KeyState, _KeyCode, CtrlKeyDown, ShiftKeyDown, AltKeyDown);
			}
		}

		public bool KeyShiftsInputFocus
		{
			get
			{
				int VK_TAB = 0x09;
				// Tab with Shift still counts, so both forward and backward focus moves are
				// covered; Ctrl or Alt rules it out.
				return KeyCode == VK_TAB && !CtrlKeyDown && !AltKeyDown;
			}
		}

		/// <summary>
		/// Returns true if the KeyCode of the KeyEvent is the Delete key and none of the Ctrl, Alt or Shift keys is down.
		/// </summary>
		public bool IsDelete
		{
			get
			{
				int VK_DELETE = 0x2E;
				return KeyCodeIsUnshiftedAndEquals(VK_DELETE);
			}
		}
		/// <summary>
		/// Returns true if the KeyCode of the KeyEvent is the Backspace key and none of the Ctrl, Alt or Shift keys is down.
		/// </summary>
		public bool IsBackspace
		{
			get
			{
				int VK_BACK = 0x08;
				return KeyCodeIsUnshiftedAndEquals(VK_BACK);
			}
		}
		/// <summary>
		/// Returns true if the KeyCode of the KeyEvent is the Enter key and none of the Ctrl, Alt or Shift keys is down.
		/// </summary>
		public bool IsEnter
		{
			get
			{
				int VK_RETURN = 0x0D;
				return KeyCodeIsUnshiftedAndEquals(VK_RETURN);
			}
		}
		/// <summary>
		/// Returns true if the KeyCode of the KeyEvent is the Escape key and none of the Ctrl, Alt or Shift keys is down.
		/// </summary>
		public bool IsEscape
		{
			get
			{
				int VK_ESCAPE = 0x1B;
				return KeyCodeIsUnshiftedAndEquals(VK_ESCAPE);
			}
		}

		/// <summary>
		/// Returns True if the key typically triggers a context menu to appear. This includes the Menu Key, or Shift+F10
		/// </summary>
		public bool KeyIsContextMenuTrigger
		{
			get
			{
				if (KeyCode == 0x5D)
					return true;
				// 0x79 is F10; only Shift+F10 with neither Ctrl nor Alt counts as a context menu
				// trigger.
				return KeyCode == 0x79 && (ShiftKeyDown && !CtrlKeyDown && !AltKeyDown);
			}
		}
	}
}
