/*
 * Cancelable event data for a character being typed, holding the character, the modifier keys and
 * a Cancel flag that handlers can set.
 */
using System.Windows.Forms;

namespace DevExpress.SolriNex.Core
{
	public class EditorCharacterTypingEventArgs : EditorEventArgs
	{
		char _Character;
		bool _Cancel;
		Keys _ModifierKeys;

		/// <summary>
		/// Uses no view and the null character '\0', but still takes the live modifier keys.
		/// </summary>
		internal EditorCharacterTypingEventArgs()
		{
			SetValues(null, '\0');
		}

		internal EditorCharacterTypingEventArgs(TextView aTextView, char aCharacter)
		{
			SetValues(aTextView, aCharacter);
		}

		/// <summary>
		/// Resets Cancel to false and takes Control.ModifierKeys at call time, so a reused instance
		/// never keeps an earlier cancel or key state.
		/// </summary>
		internal void SetValues(TextView aTextView, char aCharacter)
		{
			base.SetValues(aTextView);
			_Character = aCharacter;
			_ModifierKeys = Control.ModifierKeys;
			_Cancel = false;
		}

		public override string ToString()
		{
			return "{" + string.Format("Char = {0}, Ctrl Down = {1}, Alt Down = {2}, Shift Down = {3}",
				Character, IsCtrlKeyDown, IsAltKeyDown, IsShiftKeyDown) + "}";
		}

		public char Character { get { return _Character; } }
		public bool Cancel { get { return _Cancel; } set { _Cancel = value; } }
		public bool IsAltKeyDown { get { return (_ModifierKeys & Keys.Alt) == Keys.Alt; } }
		public bool IsCtrlKeyDown { get { return (_ModifierKeys & Keys.Control) == Keys.Control; } }
		public bool IsShiftKeyDown { get { return (_ModifierKeys & Keys.Shift) == Keys.Shift; } }
	}
}
