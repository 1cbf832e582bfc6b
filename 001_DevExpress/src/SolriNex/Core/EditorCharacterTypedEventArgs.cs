/*
 * Event data for a typed character, together with the modifier keys.
 */
using System.Windows.Forms;

namespace DevExpress.SolriNex.Core
{
	public class EditorCharacterTypedEventArgs : EditorEventArgs
	{
		char _Character;
		Keys _ModifierKeys;

		internal EditorCharacterTypedEventArgs()
		{
			SetValues(null, '\0');
		}

		internal EditorCharacterTypedEventArgs(TextView aTextView, char aCharacter)
		{
			SetValues(aTextView, aCharacter);
		}

		/// <summary>
		/// The modifier keys are read from Control.ModifierKeys when this runs rather than passed
		/// in, so they reflect the keyboard at the moment the args are filled.
		/// </summary>
		internal void SetValues(TextView aTextView, char aCharacter)
		{
			base.SetValues(aTextView);
			_Character = aCharacter;
			_ModifierKeys = Control.ModifierKeys;
		}

		public override string ToString()
		{
			return "{" + string.Format("Char = {0}, Ctrl Down = {1}, Alt Down = {2}, Shift Down = {3}",
				Character, IsCtrlKeyDown, IsAltKeyDown, IsShiftKeyDown) + "}";
		}

		public char Character { get { return _Character; } }
		/// <summary>
		/// Each flag tests one bit of the stored mask; with Ctrl and Shift held, IsCtrlKeyDown and
		/// IsShiftKeyDown are true and IsAltKeyDown is false.
		/// </summary>
		public bool IsAltKeyDown { get { return (_ModifierKeys & Keys.Alt) == Keys.Alt; } }
		public bool IsCtrlKeyDown { get { return (_ModifierKeys & Keys.Control) == Keys.Control; } }
		public bool IsShiftKeyDown { get { return (_ModifierKeys & Keys.Shift) == Keys.Shift; } }
	}
}
