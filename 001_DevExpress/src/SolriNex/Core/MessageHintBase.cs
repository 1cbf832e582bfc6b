/*
 * A base for hint windows on HintWindowBase that can be dragged, frozen and closed on a timer.
 * Each control passed to AddDragControl shares three mouse handlers. While the left button is
 * held, they move the whole window by the distance the pointer travels in screen coordinates.
 * Freeze places an invisible BillboardWindow over the hint's current bounds; UnFreeze removes it,
 * and Hide and OnClosed call UnFreeze. The base draws and measures a plain text field, which
 * subclasses may bypass by overriding Text.
 */
#region Using

using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

#endregion

namespace DevExpress.SolriNex.Core
{
    public class MessageHintBase : HintWindowBase
    {
        #region Types

        #endregion

        #region Constructors

        /// <summary>
        /// _DragControls must exist before AddDragControl(this), which makes a press on the
        /// window's bare surface start a drag. _MaxWidth -1 means no wrap width in BestLayout.
        /// </summary>
        public MessageHintBase()
        {
            InitializeComponent();

            _IsDragableByMouse = true;
            _DragControls = new ArrayList();
            _MaxWidth = -1;
            AddDragControl(this);
        }

        #endregion

        #region InitializeComponent

        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            tmrClose = new System.Windows.Forms.Timer(components);
            tmrClose.Tick += new System.EventHandler(tmrClose_Tick);
            // 
            // MessageHintBase
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
            AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            ClientSize = new System.Drawing.Size(72, 52);

            DisplayTime = 0;
            FadeIn = true;
            FadeOut = true;
            HasBorder = true;
            this.Name = "MessageHintBase";
        }
        #endregion

        #region Private Data Declarations
        private bool _IsFreezed;
        private BillboardWindow _FreezeWindow;
        private bool _IsDragableByMouse;
        /// <summary>
        /// Last pointer position seen during a drag, in screen coordinates, not an offset from the
        /// window.
        /// </summary>
        private Point _MouseOffset;
        private bool _IsMouseDown;
        private System.Windows.Forms.Timer tmrClose;
        private System.ComponentModel.IContainer components;
        private ArrayList _DragControls;
        private string _Text;
        private int _MaxWidth;
        #endregion

        #region Dispose
        /// <summary>
        /// Closes the freeze window if it is still alive and disposes the container holding
        /// tmrClose.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (_DragControls != null)
                {
                    _DragControls.Clear();
                }

                if (_FreezeWindow != null && !_FreezeWindow.IsDisposed)
                {
                    _FreezeWindow.Dispose();
                }

                if (components != null)
                {
                    components.Dispose();
                }
            }

            base.Dispose(disposing);
        }
        #endregion

        /// <summary>
        /// Checks only the window and its direct children, so a focused control nested inside a
        /// panel is not seen.
        /// </summary>
        private bool IsHintFocused()
        {
            if (Focused)
                return true;
            if (Controls != null)
            {
                for (int i = 0; i < Controls.Count; i++)
                {
                    if (Controls[i].Focused)
                        return true;
                }
            }
            return false;
        }

        /// <summary>
        /// A second call while frozen does nothing. The cover window takes the hint's location and
        /// size at this moment and does not follow later moves.
        /// </summary>
        public void Freeze()
        {
            if (IsFreezed == false)
            {
                IsFreezed = true;

                _FreezeWindow = new BillboardWindow();
                _FreezeWindow.PassThrough = false;
                _FreezeWindow.Invisible = true;
                _FreezeWindow.Location = Location;
                _FreezeWindow.Size = Size;
                _FreezeWindow.Show();
            }
        }

        /// <summary>
        /// Does nothing when not frozen, so Hide and OnClosed can call it without checking.
        /// </summary>
        public void UnFreeze()
        {
            if (IsFreezed)
            {
                IsFreezed = false;

                if (_FreezeWindow != null)
                {
                    _FreezeWindow.Close();
                }
                _FreezeWindow = null;
            }
        }

        /// <summary>
        /// Dismissed is raised before Close, while the window is still open. OnClosed then stops
        /// the timer and unfreezes.
        /// </summary>
        public void Dismiss()
        {
            OnDismissed();
            Close();
        }

        /// <summary>
        /// Sets the content and then uses the single-point ShowAt. In this class the Title and
        /// UserGuidePage setters do nothing; no layout is done here.
        /// </summary>
        public void ShowAt(Point point, string title, string text, string link)
        {
            Title = title;
            Text = text;
            UserGuidePage = link;
            ShowAt(point);
        }

        public override void Hide()
        {
            UnFreeze();
            base.Hide();
        }

        /// <summary>
        /// Draws _Text inside a 2-pixel inset and skips drawing when it is null or empty.
        /// </summary>
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (_Text == null || _Text == string.Empty)
                return;
            using (Brush b = new SolidBrush(ForeColor))
            using (StringFormat format = new StringFormat())
            {
                format.Trimming = StringTrimming.None;
                format.Alignment = StringAlignment.Near;
                format.LineAlignment = StringAlignment.Near;
                Rectangle r = new Rectangle(2, 2, Width - 4, Height - 4);
                e.Graphics.DrawString(_Text, Font, b, r, format);
            }
        }

        /// <summary>
        /// Sets the window to the measured _Text size plus 5 pixels, wrapped at MaxWidth when that
        /// is positive. Example: MaxWidth 200 and a wrapped measure of 180.6 by 39.2 truncate to
        /// 180 by 39, giving 185 by 44.
        /// </summary>
        public virtual void BestLayout()
        {
            using (Graphics g = CreateGraphics())
            {
                // determine heights
                SizeF size;
                size = g.MeasureString(_Text, Font);

                if (_MaxWidth > 0)
                    size = g.MeasureString(_Text, Font, _MaxWidth);

                Size s = size.ToSize();
                Size = new Size(s.Width + 5, s.Height + 5);
            }
        }
        /// <summary>
        /// time is in milliseconds; zero or negative leaves the timer untouched.
        /// </summary>
        public void CloseByTimer(int time)
        {
            if (time <= 0)
                return;
            tmrClose.Interval = time;
            tmrClose.Start();
        }

        /// <summary>
        /// Null or disposed controls are ignored. Each added control sends its mouse events to the
        /// shared drag handlers.
        /// </summary>
        protected void AddDragControl(Control control)
        {
            if (control == null || control.IsDisposed)
                return;

            _DragControls.Add(control);
            control.MouseDown += new MouseEventHandler(MouseDownHandler);
            control.MouseMove += new MouseEventHandler(MouseMoveHandler);
            control.MouseUp += new MouseEventHandler(MouseUpHandler);
        }
        protected void RemoveDragControl(Control control)
        {
            if (control == null || control.IsDisposed)
                return;

            // Removing a freshly created delegate works because delegates compare by target and
            // method.
            _DragControls.Remove(control);
            control.MouseDown -= new MouseEventHandler(MouseDownHandler);
            control.MouseMove -= new MouseEventHandler(MouseMoveHandler);
            control.MouseUp -= new MouseEventHandler(MouseUpHandler);
        }

        #region Properties
        [Browsable(false)]
        protected bool IsFreezed
        {
            get { return _IsFreezed; }
            set
            {
                if (_IsFreezed == value)
                    return;
                _IsFreezed = value;
            }
        }
        [Browsable(false)]
        protected ArrayList DragControls 
        {
            get { return _DragControls; }
        }
        #endregion

        #region Protected events
        protected override void OnClosed(EventArgs e)
        {
            // Stops the timer so a pending tick cannot close the window a second time.
            tmrClose.Stop();
            UnFreeze();
            base.OnClosed(e);
        }
        #endregion

        #region Public Events
        /// <summary>
        /// Raised only through Dismiss; closing by timer or directly does not raise it.
        /// </summary>
        public event EventHandler Dismissed;
        protected virtual void OnDismissed()
        {
            if (Dismissed != null)
            {
                EventArgs e = new EventArgs();
                Dismissed(this, e);
            }
        }
        #endregion

        #region Mouse events

        private void MouseDownHandler(object sender, MouseEventArgs e)
        {
            if (e.Button != MouseButtons.Left)
                return;

            if (!(sender is Control))
                return;

            Control c = (Control)sender;

            _IsMouseDown = true;
            // Stored in screen coordinates so that presses and moves reported by different child
            // controls can be compared.
            _MouseOffset = c.PointToScreen(new Point(e.X, e.Y));
        }

        private void MouseMoveHandler(object sender, MouseEventArgs e)
        {
            if (!(sender is Control))
                return;

            Control c = (Control)sender;

            // The stored point is kept in screen coordinates because the control moves with the
            // window, so its client coordinates would shift under the pointer. Example: pressed at
            // (500,300) and moved to (510,295): the window moves by (10,-5) and (510,295) becomes
            // the new reference.
            if (_IsMouseDown && IsDragableByMouse)
            {
                _IsMouseDown = true;
                Point newMouse = c.PointToScreen(new Point(e.X, e.Y));

                int deltaX = newMouse.X - _MouseOffset.X;
                int deltaY = newMouse.Y - _MouseOffset.Y;
                _MouseOffset = newMouse;

                Point loc = Location;
                loc.Offset(deltaX, deltaY);
                Location = loc;
            }
        }

        private void MouseUpHandler(object sender, MouseEventArgs e)
        {
            // Only a left-button release ends the drag, matching MouseDownHandler.
            if (e.Button != MouseButtons.Left)
                return;
            _IsMouseDown = false;
        }
        #endregion

        #region Properties

        public virtual string Title
        {
            // Returns empty and ignores the value; subclasses that show a title override it.
            get { return ""; }
            set { }
        }

        /// <summary>
        /// Declared virtual rather than override, so it hides Control.Text. It only feeds OnPaint
        /// and BestLayout and triggers neither a repaint nor a new layout.
        /// </summary>
        public virtual string Text
        {
            get { return _Text; }
            set
            {
                if (_Text == value)
                    return;

                _Text = value;
            }
        }

        [Browsable(false), Category("Appearance")]
        [Description("The text displayed in the title of the hint. Keep this text very short.")]
        public int MaxWidth
        {
            // Zero or a negative value means BestLayout measures without wrapping.
            get { return _MaxWidth; }
            set
            {
                _MaxWidth = value;
            }
        }

        public virtual string UserGuidePage
        {
            get { return ""; }
            set { }
        }

        [Browsable(false)]
        public bool HasFocus
        {
            get { return IsHintFocused(); }
        }

        [DefaultValue(true)]
        [Category("Behavior")]
        [Description("Set this property to control whether this window could be dragged by mouse.")]
        public bool IsDragableByMouse
        {
            // Read on every mouse move, so turning it off during a drag stops the movement at
            // once.
            get { return _IsDragableByMouse; }
            set
            {
                if (_IsDragableByMouse == value)
                    return;
                _IsDragableByMouse = value;
            }
        }
        public bool IsMouseDown
        {
            get { return _IsMouseDown; }
        }
        #endregion

        private void tmrClose_Tick(object sender, System.EventArgs e)
        {
            // Closes without raising Dismissed; OnClosed then stops the timer.
            Close();
        }
    }
}
