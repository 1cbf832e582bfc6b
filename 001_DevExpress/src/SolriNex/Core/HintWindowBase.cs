/*
 * Provides a borderless tool window for hints that is never activated by a click. It fades in,
 * stays up for a set time, then hides or fades out. Show sets the z-order, primes opacity and
 * timers through DoFadeIn, and shows the form. Three timers then chain: tmFadeIn raises Opacity to
 * 1 and starts tmDisplayTime, whose single tick either starts tmFadeOut or hides the form, and
 * tmFadeOut lowers Opacity until the form hides. Shadows come from the CS_DROPSHADOW class style,
 * or from Shadow helper windows kept in Shadows when a subclass turns off UseNativeShadows. Each
 * instance closes itself when ZenmeRixUnloading is raised.
 */
using System;
using System.Drawing;
using System.Collections;
using System.ComponentModel;
using System.Windows.Forms;
using DevExpress.SolriNex.Win32;
using DevExpress.ZenmeRix.Controls.Utils;
using DevExpress.ZenmeRix.Controls.Utils.Win;

namespace DevExpress.SolriNex.Core
{
    public class HintWindowBase : Form
    {
        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.Timer tmFadeIn;
        private System.Windows.Forms.Timer tmFadeOut;
        private ArrayList _Shadows;
        private System.Windows.Forms.Timer tmDisplayTime;

        private bool _HasShadow;
        private bool _FadeIn;
        private bool _FadeOut;
        private bool _HasBorder;
        private Color _BorderColor;
        private int _DisplayTime;
        private int _FadeInTime;
        /// <summary>
        /// _OpacityStep starts at 1, so until FadeInTime is assigned a fade-in reaches full opacity
        /// in one tick.
        /// </summary>
        private double _OpacityStep = 1;
        private int _ShadowSize;
        private bool _IsTopmost;

        public HintWindowBase(bool isTopmost)
            : base()
        {
            //
            // Required for Windows Form Designer support
            //
            InitializeComponent();

            _BorderColor = Color.Black;
            // This default replaces the display timer's designer Interval of 3000 each time that
            // timer starts; zero or less keeps the hint up until it is hidden.
            _DisplayTime = 4000;
            _IsTopmost = isTopmost;
            _ShadowSize = Shadow.DefaultShadowSize;

            // Dispose removes this handler again, so the static event does not keep disposed hints
            // referenced.
            EventNexus.ZenmeRixUnloading += new ZenmeRixUnloadingEventHandler(ehZenmeRixUnloading);
        }

        private void ehZenmeRixUnloading(ZenmeRixUnloadingEventArgs ea)
        {
            this.Close();
        }

        public HintWindowBase()
            : this(true)
        {
        }

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.tmFadeIn = new System.Windows.Forms.Timer(this.components);
            this.tmFadeOut = new System.Windows.Forms.Timer(this.components);
            this.tmDisplayTime = new System.Windows.Forms.Timer(this.components);
            //
            // tmFadeIn
            //
            this.tmFadeIn.Interval = 10;
            this.tmFadeIn.Tick += new System.EventHandler(this.tmFadeIn_Tick);
            //
            // tmFadeOut
            //
            this.tmFadeOut.Interval = 10;
            this.tmFadeOut.Tick += new System.EventHandler(this.tmFadeOut_Tick);
            //
            // tmDisplayTime
            //
            this.tmDisplayTime.Interval = 3000;
            this.tmDisplayTime.Tick += new System.EventHandler(this.tmDisplayTime_Tick);
            //
            // HintWindowBase
            //
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.BackColor = System.Drawing.SystemColors.Info;
            this.ClientSize = new System.Drawing.Size(152, 120);
            this.ControlBox = false;
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.KeyPreview = true;
            this.Name = "HintWindowBase";
            this.Opacity = 0;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
        }

        /// <summary>
        /// Reports whether any visible window overlaps the hint before the IDE window is reached in
        /// the z-order. It starts at the window FindWindow returns for a null class and title,
        /// follows GW_HWNDNEXT, and counts every visible window whose rectangle intersects the
        /// hint's bounds.
        /// </summary>
        protected bool IsHiddenByMainWindows()
        {
            Rectangle hintInfo;
            IntPtr currentTopmostWindow;
            int hwndCount;
            RECT currentTopmostWindowInfo;
            Rectangle windowInfo;

            hintInfo = new Rectangle(this.Location.X, this.Location.Y, this.Size.Width, this.Size.Height);

            currentTopmostWindow = NativeMethods.FindWindow(null, null);

            hwndCount = 0;

            HWND IDEHandle = SolriNex.IDE.Handle;
            // If the IDE window is never met, the walk checks every remaining window down to the
            // end of the z-order.
            while ((currentTopmostWindow != IntPtr.Zero) && (currentTopmostWindow != (IntPtr)IDEHandle))
            {
                currentTopmostWindowInfo = NativeMethods.GetWindowRect(currentTopmostWindow);

                windowInfo = new Rectangle(currentTopmostWindowInfo.Left, currentTopmostWindowInfo.Top, currentTopmostWindowInfo.Width, currentTopmostWindowInfo.Height);
                if (NativeMethods.IsWindowVisible(currentTopmostWindow) == true)
                {
                    if ((windowInfo.Contains(hintInfo) == true) || windowInfo.IntersectsWith(hintInfo))
                        hwndCount++;
                }
                currentTopmostWindow = NativeMethods.GetWindow(currentTopmostWindow, WindowRelationship.GW_HWNDNEXT); // Z-order
            }

            if (hwndCount > 0)
                return true;

            return false;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                //
                // CR Unsubscribe
                //
                EventNexus.ZenmeRixUnloading -= ehZenmeRixUnloading;

                // With native shadows DestroyShadows returns at once; otherwise the helper shadow
                // windows go away with the form.
                DestroyShadows();

                if (components != null)
                    components.Dispose();
            }
            base.Dispose(disposing);
        }

        // This function intercepts various window messages.
        // We want to intercept some because a window that is allowed
        // to be activated (get input focus) is created as a top level
        // window. We also must not receive focus when clicked on.
        //
        protected override void WndProc(ref System.Windows.Forms.Message m)
        {
            int message = m.Msg;
            switch (message)
            {
                case Constants.WM_MOUSEACTIVATE:
                    // Returning without base.WndProc leaves MA_NOACTIVATE as the answer, so a
                    // click on the hint does not activate it.
                    m.Result = (IntPtr)NativeMethods.MA_NOACTIVATE;
                    return;
            }
            base.WndProc(ref m);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);

            if (this.HasBorder)
            {
                using (Pen borderPen = new Pen(this.BorderColor))
                {
                    e.Graphics.DrawRectangle(borderPen, 0, 0, this.Width - 1, this.Height - 1);
                }
            }
        }

        protected override void OnMove(EventArgs e)
        {
            base.OnMove(e);
            // Helper shadows follow the form's bounds, so they are updated after every move and
            // resize.
            UpdateShadows();
        }

        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            UpdateShadows();
            this.Invalidate();
        }

        protected virtual void DestroyShadows()
        {
            if (UseNativeShadows)
                return;

            Shadow.DestroyShadows(_Shadows);
        }

        protected virtual void UpdateShadows()
        {
            if (this.DesignMode)
                return;

            if (UseNativeShadows)
                return;

            if (!this.HasShadow)
                return;

            // A form that is hidden or parked at X = -10000 has its helper shadows hidden instead
            // of created.
            bool checkVisible = (this.Visible && this.Bounds.X != -10000);
            if (checkVisible)
                Shadow.CreateShadows(this.Shadows, _ShadowSize, this.HasShadow, this, ClientRectangle);
            else
                Shadow.HideShadows(this.Shadows);
        }

        protected void DefineAsTopmostWindow()
        {
            // SWP_NOMOVE and SWP_NOSIZE make the zero coordinates irrelevant, so only the z-order
            // and visibility change, and SWP_NOACTIVATE leaves focus where it is.
            NativeMethods.SetWindowPos(Handle, Constants.HWND_TOPMOST, 0, 0, 0, 0, WindowPosFlags.SWP_NOACTIVATE | WindowPosFlags.SWP_SHOWWINDOW | WindowPosFlags.SWP_NOSIZE | WindowPosFlags.SWP_NOMOVE);
        }

        protected void DefineAsNormalWindos()
        {
            // Uses the same flags as DefineAsTopmostWindow, but places the window at the top of
            // the non-topmost band.
            NativeMethods.SetWindowPos(Handle, Constants.HWND_TOP, 0, 0, 0, 0, WindowPosFlags.SWP_NOACTIVATE | WindowPosFlags.SWP_SHOWWINDOW | WindowPosFlags.SWP_NOSIZE | WindowPosFlags.SWP_NOMOVE);
        }

        protected override System.Windows.Forms.CreateParams CreateParams
        {
            get
            {
                CreateParams cp = base.CreateParams;
                // WS_EX_TOOLWINDOW keeps the hint out of the taskbar and the Alt+Tab list.
                cp.ExStyle |= NativeMethods.WS_EX_TOOLWINDOW;

                // CreateParams is read when the handle is created, so a later change to HasShadow
                // does not add or remove the native shadow.
                if (UseNativeShadows && this.HasShadow)
                    cp.ClassStyle |= NativeMethods.CS_DROPSHADOW;

                return cp;
            }
        }

        protected virtual bool UseNativeShadows
        {
            get
            {
                // A subclass returns false to use the Shadow helper, and UpdateShadows and
                // DestroyShadows then stop returning early.
                return true;
            }
        }

        /// <summary>
        /// This virtual method hides Form.Show rather than overriding it, so a call through a Form
        /// or Control reference skips the z-order, fade and shadow handling.
        /// </summary>
        public virtual void Show()
        {
            // A non-topmost hint is not shown at all while IsCovered finds an overlapping window.
            if (Disposing || IsDisposed || (IsCovered && !this.IsTopmost))
                return;

            // Location and Size are captured before the SetWindowPos call and written back after
            // it, so showing keeps the bounds the caller set.
            Point tempLocation = this.Location;
            Size tempSize = this.Size;

            if (IsTopmost)
                DefineAsTopmostWindow();
            else
                DefineAsNormalWindos();

            this.Location = tempLocation;
            this.Size = tempSize;
            
            // DoFadeIn runs before base.Show, so the timers and starting opacity are set when the
            // form appears.
            DoFadeIn();
            base.Show();
            if (!Disposing && !IsDisposed)
                this.Refresh();
            // Shadows are updated last because UpdateShadows only creates them while Visible is
            // true.
            UpdateShadows();
        }

        public virtual void Hide()
        {
            // With FadeOut the form stays visible until tmFadeOut finishes; otherwise shadows are
            // destroyed and the form hides at once.
            if (FadeOut)
                DoFadeOut();
            else
            {
                DestroyShadows();
                base.Hide();
            }
        }

        public void Close()
        {
            DestroyShadows();
            base.Close();
        }

        public void ShowAt(Point point)
        {
            if (this.IsDisposed || this.Disposing)
                return;
            this.Location = point;
            Show();
        }

        private void UpdateOpacityStep()
        {
            // Example: a FadeInTime of 50 over the 10 ms interval gives 5 ticks and a step of 0.2,
            // while 15 gives 1 tick and a step of 1.
            int timesRuns = _FadeInTime / tmFadeIn.Interval;

            if (timesRuns < 1)
                timesRuns = 1;

            _OpacityStep = (1.0 / timesRuns);
        }

        private void tmFadeIn_Tick(object sender, EventArgs e)
        {
            if (this.Opacity < 1)
            {
                // The timer is paused while Opacity changes and restarted afterwards, and the new
                // value is capped at 1.
                tmFadeIn.Enabled = false;
                double opacity = this.Opacity + _OpacityStep;
                if (opacity > 1)
                    opacity = 1;
                this.Opacity = opacity;
                tmFadeIn.Enabled = true;
            }
            else
            {
                tmFadeIn.Enabled = false;

                // Full opacity ends the fade-in and starts the display countdown, unless
                // DisplayTime is zero or negative.
                if(_DisplayTime > 0)
                {
                    tmDisplayTime.Interval = _DisplayTime;
                    tmDisplayTime.Enabled = true;
                }
            }
        }

        private void tmDisplayTime_Tick(object sender, EventArgs e)
        {
            // The display timer fires only once, because it is disabled before the choice between
            // fading out and hiding.
            tmDisplayTime.Enabled = false;
            if (_FadeOut)
            {
                tmFadeOut.Enabled = true;
                return;
            }
            else
                this.Hide();
        }

        private void tmFadeOut_Tick(object sender, EventArgs e)
        {
            try
            {
                // Each 10 ms tick lowers Opacity by 0.15; from 1 it takes six steps to reach about
                // 0.10, and the seventh tick hides the form.
                if ((this.Opacity > 0.15))
                {
                    tmFadeOut.Enabled = false;

                    this.Opacity -= 0.15;

                    tmFadeOut.Enabled = true;
                    return;
                }
                else
                {
                    tmFadeOut.Enabled = false;
                    DestroyShadows();
                    base.Hide();
                    // Opacity goes back to 0, so the next Show starts transparent.
                    this.Opacity = 0;
                }
            }
            catch
            {
                // An exception during the fade stops the timer and leaves the form at its current
                // opacity.
                tmFadeOut.Enabled = false;
            }
        }

        protected void DoFadeIn()
        {
            // Stopping all three timers first lets a new Show restart the sequence from the
            // beginning, even while an earlier fade or countdown is running.
            tmFadeIn.Stop();
            tmDisplayTime.Stop();
            tmFadeOut.Stop();
            if (FadeIn)
                tmFadeIn.Start();
            else
            {
                if (_DisplayTime > 0)
                {
                    tmDisplayTime.Interval = _DisplayTime;
                    tmDisplayTime.Enabled = true;
                }

                // Without fade-in, a transparent form becomes fully opaque, and a form that is
                // already partly visible keeps its opacity.
                if (this.Opacity == 0)
                    this.Opacity = 1;
            }
        }

        protected void DoFadeOut()
        {
            if (FadeOut)
                tmFadeOut.Start();
        }

        [Category("Appearance"), Browsable(true)]
        public bool HasBorder
        {
            get { return _HasBorder; }
            set
            {
                if (_HasBorder == value)
                    return;

                _HasBorder = value;
                // Refresh repaints at once, so OnPaint draws or drops the frame immediately.
                Refresh();
            }
        }

        [Category("Appearance"), Browsable(true)]
        public System.Drawing.Color BorderColor
        {
            get { return _BorderColor; }
            set
            {
                if (_BorderColor == value)
                    return;

                _BorderColor = value;
                Refresh();
            }
        }

        [Category("Appearance"), Browsable(true)]
        public bool HasShadow
        {
            get { return _HasShadow; }
            set
            {
                if (_HasShadow == value)
                    return;

                // Only the flag is stored; helper shadows pick it up on the next move, resize or
                // Show.
                _HasShadow = value;
            }
        }

        [Category("Appearance"), Browsable(true)]
        public bool FadeIn
        {
            get { return _FadeIn; }
            set
            {
                if (_FadeIn == value)
                    return;

                _FadeIn = value;
            }
        }

        [Category("Appearance"), Browsable(true)]
        public bool FadeOut
        {
            get { return _FadeOut; }
            set
            {
                if (_FadeOut == value)
                    return;

                _FadeOut = value;
            }
        }

        [Category("Behavior"), Browsable(true), DefaultValue(4000)]
        public int DisplayTime
        {
            get { return _DisplayTime; }
            set
            {
                if (_DisplayTime == value)
                    return;

                _DisplayTime = value;

            }
        }

        [Category("Behavior"), Browsable(true), DefaultValue(50)]
        public int FadeInTime
        {
            get { return _FadeInTime; }
            set
            {
                if (_FadeInTime == value)
                    return;

                // Values below 10 are raised to 10, which with the 10 ms interval gives a one-tick
                // fade.
                if (value < 10)
                    value = 10;

                _FadeInTime = value;

                UpdateOpacityStep();
            }
        }

        public bool IsTopmost
        {
            get { return _IsTopmost; }
            set
            {
                if (_IsTopmost == value)
                    return;
                _IsTopmost = value;
            }
        }

        public bool IsCovered
        {
            get
            {
                // Only non-topmost hints are checked, so a topmost hint always reports false.
                if (!IsTopmost)
                    if (IsHiddenByMainWindows() == true)
                        return true;

                return false;
            }
        }

        public int ShadowSize
        {
            get { return _ShadowSize; }
            set
            {
                // Sizes below 1 are raised to 1.
                if (value < 1)
                    value = 1;

                _ShadowSize = value;
            }
        }

        [Browsable(false)]
        protected ArrayList Shadows
        {
            get 
            {
                // The list is created on first use, so Shadows never returns null.
                if (_Shadows == null)
                    _Shadows = new System.Collections.ArrayList();
                return _Shadows; 
            }
        }
    }
}
