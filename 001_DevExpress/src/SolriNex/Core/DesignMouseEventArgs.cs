/*
 * Internal copy of mouse event values (button, clicks, wheel delta, X and Y), filled either from a
 * Windows Forms MouseEventArgs or from separate values. EditorMouseEventArgs has a SetValues
 * overload that reads from it. The properties are get-only, and the internal SetValues overloads
 * refill an existing instance.
 */
using System;
using System.Windows.Forms;

namespace DevExpress.SolriNex.Core
{
    internal class DesignMouseEventArgs : EventArgs
    {
        private MouseButtons _Button;
        private int _Clicks;
        private int _Delta;
        private int _X;
        private int _Y;

        /// <summary>
        /// Starts with no button and every number at zero.
        /// </summary>
        public DesignMouseEventArgs()
        {
            _Button = MouseButtons.None;
            _Clicks = 0;
            _Delta = 0;
            _X = 0;
            _Y = 0;
        }

        public DesignMouseEventArgs(MouseEventArgs aMouseEventArgs)
        {
            SetValues(aMouseEventArgs);
        }

        public DesignMouseEventArgs(MouseButtons aButton, int aClicks, int aDelta, int aX, int aY)
        {
            SetValues(aButton, aClicks, aDelta, aX, aY);
        }

        /// <summary>
        /// Copies each field from the given MouseEventArgs; a null argument throws
        /// NullReferenceException on the first read.
        /// </summary>
        internal void SetValues(MouseEventArgs aMouseEventArgs)
        {
            _Button = aMouseEventArgs.Button;
            _Clicks = aMouseEventArgs.Clicks;
            _Delta = aMouseEventArgs.Delta;
            _X = aMouseEventArgs.X;
            _Y = aMouseEventArgs.Y;
        }

        internal void SetValues(MouseButtons aButton, int aClicks, int aDelta, int aX, int aY)
        {
            _Button = aButton;
            _Clicks = aClicks;
            _Delta = aDelta;
            _X = aX;
            _Y = aY;
        }

        public MouseButtons Button
        {
            get { return _Button; }
        }

        public int Clicks
        {
            get { return _Clicks; }
        }

        public int Delta
        {
            get { return _Delta; }
        }

        public int X
        {
            get { return _X; }
        }

        public int Y
        {
            get { return _Y; }
        }
    }
}
