/*
 * Tells handlers that a text view scrolled, recording which scroll bar moved and by how many
 * pixels. The overload taking a Win32 scroll bar constant maps the native value onto the WinForms
 * ScrollBars enumeration, so handlers see one type whichever form the caller had.
 */
using System;
using System.Windows.Forms;
using Drawing = System.Drawing;
using DevExpress.SolriNex.Win32;

namespace DevExpress.SolriNex.Core
{
    public class EditorScrolledEventArgs : EditorEventArgs
    {
        private ScrollBars _Bar;
        private int _Pixels;
        public EditorScrolledEventArgs()
        {
            ClearValues();
        }
        public EditorScrolledEventArgs(TextView view, ScrollBars bar, int pixels)
        {
            SetValues(view, bar, pixels);
        }
        public EditorScrolledEventArgs(TextView view, ScrollBarConstants bar, int pixels)
        {
            SetValues(view, bar, pixels);
        }
        protected internal override void ClearValues()
        {
            base.ClearValues();
            _Bar = ScrollBars.None;
            _Pixels = 0;
        }
        protected internal void SetValues(TextView view, ScrollBars bar, int pixels)
        {
            base.SetValues(view);
            _Bar = bar;
            _Pixels = pixels;
        }
        internal void SetValues(TextView view, ScrollBarConstants bar, int pixels)
        {
            base.SetValues(view);
            // SB_HORZ, SB_VERT and SB_BOTH map to Horizontal, Vertical and Both. Any other
            // constant matches no case and leaves _Bar with the value it already had.
            switch (bar)
            {
                case ScrollBarConstants.SB_HORZ:
                    _Bar = ScrollBars.Horizontal;
                    break;
                case ScrollBarConstants.SB_VERT:
                    _Bar = ScrollBars.Vertical;
                    break;
                case ScrollBarConstants.SB_BOTH:
                    _Bar = ScrollBars.Both;
                    break;
            }
            _Pixels = pixels;
        }
        public override string ToString()
        {
            // Vertical scrolling by 12 pixels prints as "{Bar = Vertical, Pixels = 12}".
            return "{" + String.Format("Bar = {0}, Pixels = {1}", Bar, Pixels) + "}";
        }
        // Properties
        public ScrollBars Bar { get { return _Bar; } }
        public int Pixels { get { return _Pixels; } }
    }
}
