/*
 * Holds the data for a request to set a text view's cursor: the hit test code and window message,
 * plus a snapshot of the mouse position and buttons. Handlers can set Cancel.
 */
using System.Drawing;
using System.Windows.Forms;
using DevExpress.SolriNex.Win32;

namespace DevExpress.SolriNex.Core
{
    public class EditorSetCursorEventArgs : EditorEventArgs
    {
        // Private data members
        private HitTestCode _Code;
        private WindowMessage _Message;
        private int _X;
        private int _Y;
        private MouseButtons _Buttons;
        private bool _Cancel;

        /// <summary>
        /// Gives every field a neutral value without a text view; SetValues later supplies the view
        /// and the mouse snapshot.
        /// </summary>
        internal EditorSetCursorEventArgs()
        {
            _Code = HitTestCode.HTNOWHERE;
            _Message = WindowMessage.WM_NULL;
            _X = 0;
            _Y = 0;
            _Buttons = MouseButtons.None;
            _Cancel = false;
        }
        internal EditorSetCursorEventArgs(TextView aTextView, HitTestCode aCode, WindowMessage aMessage)
        {
            SetValues(aTextView, aCode, aMessage);
        }
        internal void SetValues(TextView textView, HitTestCode aCode, WindowMessage aMessage)
        {
            base.SetValues(textView);
            _Code = aCode;
            _Message = aMessage;
            // Position and buttons are read from global WinForms state when SetValues runs, then
            // converted to the view's client coordinates. They describe the mouse when the event
            // was prepared, not when a handler reads them.
            System.Drawing.Point clientPoint = textView.ToClientPoint(System.Windows.Forms.Control.MousePosition);
            _X = clientPoint.X;
            _Y = clientPoint.Y;
            _Buttons = System.Windows.Forms.Control.MouseButtons;
            // Cancel is reset on every refill, so a request from an earlier event does not carry
            // over.
            _Cancel = false;
        }
        // Public properties
        public HitTestCode Code { get { return _Code; } }
        public WindowMessage Message { get { return _Message; } }
        public int X { get { return _X; } }
        public int Y { get { return _Y; } }
        public MouseButtons Buttons { get { return _Buttons; } }
        public bool Cancel { get { return _Cancel; } set { _Cancel = value; } }

    }
}
