/*
 * Manages one description hint window for a control. DisplayHint fills the window with text,
 * places it beside the cursor and shows it, while HideHint closes and discards it. The private
 * Hint property creates a new DescriptionHint whenever none exists or the last one was disposed,
 * so every show after a hide builds a fresh window. HandleMouseMove requests mouse tracking for
 * the control and hides the hint once the cursor moves more than 5 pixels from the last recorded
 * point. _HintIsShown links these paths: DisplayHint sets it and HideHint clears it.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.SolriNex.Win32;

namespace DevExpress.SolriNex.Core
{
    public class DescriptionHintController
    {
        private const int INT_HintOffset = 10;
        private const int INT_HintWidth = 200;
        private const int INT_HintDisplayTime = 6000;

        private bool _ShowHint;
        private int _HintDisplayTime;
        private int _HintWindowWidth;
        private bool _HintIsShown;
        private Point _CursorPos;

        private TRACKMOUSEEVENT _TrackMouseEventRequestArgs;
        private DescriptionHint _Hint;

        public DescriptionHintController()
        {
            _ShowHint = true;
            _HintDisplayTime = INT_HintDisplayTime;
            _HintWindowWidth = INT_HintWidth;
            _Hint = null;
            _HintIsShown = false;
            // (-1, -1) means no cursor position has been recorded yet; HandleMouseMove treats it
            // like a hidden hint and only records the position.
            _CursorPos = new Point(-1, -1);

            _TrackMouseEventRequestArgs = new TRACKMOUSEEVENT();
            _TrackMouseEventRequestArgs.Initialize();
        }

        private DescriptionHint Hint
        {
            get
            {
                // Recreates the window when it is null or disposed, for example after HideHint has
                // closed it.
                if (!this.HintIsValid())
                    _Hint = RequestNewHint();

                return _Hint;
            }
        }

        private DescriptionHint RequestNewHint()
        {
            return new DescriptionHint();
        }

        private bool HintIsValid()
        {
            return ((_Hint != null) && (!_Hint.IsDisposed));
        }

        private void PrepareHintForText(string text)
        {
            // A null text is turned into an empty string, which DescriptionHint sizes to its fixed
            // 10 x 10 window.
            if (text == null)
                text = "";

            // MaxWidth is set before Hint because only the Hint setter re-measures the window.
            Hint.MaxWidth = _HintWindowWidth;
            Hint.Hint = text;
        }

        private Point GetBestHintLocation()
        {
            Point bestLocation = Cursor.Position;
            // Example: with the cursor at (1800, 500) the hint starts at (1810, 510).
            bestLocation = new Point(bestLocation.X + INT_HintOffset, Cursor.Position.Y + INT_HintOffset);
            Screen fromScreen = Screen.FromPoint(bestLocation);
            if (fromScreen == null)
                return bestLocation;

            Rectangle screenBounds = fromScreen.Bounds;

            // Only the right edge is checked: with a screen right edge of 1920 and a 200-pixel
            // hint at X 1810, the overflow is 90, so the hint moves to X 1720.
            if (screenBounds.Right < (bestLocation.X + Hint.Width))
                bestLocation.Offset(screenBounds.Right - (bestLocation.X + Hint.Width), 0);

            return bestLocation;
        }

        private void HideHint(bool setVisibilityFlag)
        {
            if (setVisibilityFlag)
                _HintIsShown = false;

            // Closing also discards the reference, so the next access to Hint builds a new window.
            if (this.HintIsValid())
            {
                _Hint.Close();
                _Hint = null;
            }
        }

        public void InitiateHint(string text)
        {
            // Closes the current window and clears _HintIsShown; DisplayHint sets the flag
            // again.
            HideHint(true);
            DisplayHint(text);
        }

        public void DisplayHint(string text)
        {
            // Null or empty text leaves any current hint and _HintIsShown untouched.
            if (text == null || text.Length == 0)
                return;

            PrepareHintForText(text);
            // The location is computed after PrepareHintForText because GetBestHintLocation reads
            // the hint's measured width.
            Hint.Location = GetBestHintLocation();
            Hint.DisplayTime = _HintDisplayTime;
            _HintIsShown = true;
            Hint.Show();
        }

        public void HideHint()
        {
            HideHint(true);
        }

        public void HandleMouseMove(Control control, MouseEventArgs e)
        {
            if (control == null)
                return;

            _TrackMouseEventRequestArgs.Window = control.Handle;
            // Tracking is requested again on every move, for whichever control is passed in.
            NativeMethods.TrackMouseEvent(ref _TrackMouseEventRequestArgs);

            // While no hint is shown, every move updates the reference point, so the distance
            // check measures from the last move before the hint appeared.
            if (!_HintIsShown || ((_CursorPos.X == -1) && (_CursorPos.Y == -1)))
            {
                _CursorPos = new Point(e.X, e.Y);
                return;
            }

            // Example: with the reference at (100, 100), a move to (104, 106) differs by 6
            // vertically and hides the hint.
            if ((Math.Abs(e.X - _CursorPos.X) > 5) ||
                (Math.Abs(e.Y - _CursorPos.Y) > 5))
            {
                HideHint();
                _CursorPos = new Point(e.X, e.Y);
            }
        }

        public bool ShowHint
        {
            get { return _ShowHint; }
            set { _ShowHint = value; }
        }

        public bool HintIsShown
        {
            get { return _HintIsShown; }
        }

        public int HintDisplayTime
        {
            get { return _HintDisplayTime; }
            set
            {
                // Display times below 100 ms are raised to 100.
                if (value < 100)
                {
                    _HintDisplayTime = 100;
                    return;
                }

                _HintDisplayTime = value;
            }
        }

        public int HintWindowWidth
        {
            get { return _HintWindowWidth; }
            set
            {
                // Widths below 50 pixels are raised to 50.
                if (value < 50)
                {
                    _HintWindowWidth = 50;
                    return;
                }

                _HintWindowWidth = value;
            }
        }
    }
}
