/*
 * Keeps a message hint window pinned to a spot in a code editor text view and moves, hides or
 * closes it as the editor changes. A StickToTextView overload records the hint, the view and an
 * anchor, which is either a source line and offset or a screen point turned into a source point
 * plus a pixel offset. It then places the hint, hooks the editor events and starts a 50 ms focus
 * timer. Each event handler first checks that the hint is still stuck to that view, then passes a
 * RefreshAction to RefreshHint, which repositions, hides, shows or closes the hint. CloseStuckHint
 * and UnstickFromTextView end the stick by unhooking events, stopping the timer and clearing the
 * state, and HideHintArgs lets StuckHintHiding subscribers veto a hide.
 */
using DevExpress.SolriNex.Core;
using System.ComponentModel;
using DevExpress.SolriNex.StructuralParser;
using System;
using System.Drawing;
using System.Windows.Forms;
using EnvDTE;
using DevExpress.ZenmeRix;

namespace DevExpress.SolriNex.PlugInCore
{
    using SolriNex = DevExpress.SolriNex.Core.SolriNex;

    /// <summary>
    /// A designer-visible component: it has no window of its own and only drives the separate hint
    /// window held in _StuckHint.
    /// </summary>
    [ToolboxItem(true),
       Designer(typeof(BigHintDesigner))]
    public class BigHint : BigHintBase, ISupportInitialize
    {
        private const string STR_EditorActiveContext = "Focus\\Documents\\Source\\Code Editor";

        private IContainer components;
        private System.Windows.Forms.Timer tmrContext;
        /// <summary>
        /// The hint window being managed; null when nothing is stuck.
        /// </summary>
        private MessageHintBase _StuckHint = null;
        /// <summary>
        /// The text view the hint is pinned to; event handlers ignore events from any other view.
        /// </summary>
        private TextView _ActiveView = null;
        private SourcePoint _StickSourcePoint = SourcePoint.Empty;
        /// <summary>
        /// Pixel offset from the anchor character's screen point to the requested screen point;
        /// used only when the hint is not stuck to a source point.
        /// </summary>
        private Size _DeltaSize = Size.Empty;
        /// <summary>
        /// Visibility as tracked by this class, so the code can decide between Show and Hide
        /// without asking the window.
        /// </summary>
        private bool _HintIsHidden = false;
        /// <summary>
        /// True when the anchor came from a line and offset; false when it came from a screen
        /// point, in which case _DeltaSize is added on each reposition.
        /// </summary>
        private bool _IsStuckToSourcePoint = false;
        /// <summary>
        /// When not empty, moving the caret outside this range closes the hint.
        /// </summary>
        private SourceRange _StickRange = SourceRange.Empty;

        /// <summary>
        /// Raised before the stuck hint is hidden; a handler can set AllowClosing to false to keep
        /// it visible.
        /// </summary>
        public event StuckHintHidingEventHandler StuckHintHiding = null;

        /// <summary>
        /// The editor changes that RefreshHint reacts to, one per kind of event handler.
        /// </summary>
        private enum RefreshAction
        {
            VSActivated,
            VSDeactivated,
            TextViewActivated,
            TextViewDeactivated,
            TextViewClosed,
            TextViewMoved,
            TextViewScrolled,
            CaretMoved
        }

        /// <summary>
        /// Adding itself to the container ties this component's disposal to the container.
        /// </summary>
        public BigHint(System.ComponentModel.IContainer container)
        {
            container.Add(this);
            InitializeComponent();
        }
        public BigHint()
        {
            InitializeComponent();
        }
        /// <summary>
        /// The timer belongs to components, so Dispose also disposes it. It is started only by
        /// InitializeEvents.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.tmrContext = new System.Windows.Forms.Timer(this.components);
            this.tmrContext.Interval = 50;
            this.tmrContext.Tick += new System.EventHandler(this.tmrContext_Tick);
        }
        /// <summary>
        /// Events are unhooked even when aDisposing is false, because EventNexus is static and
        /// would otherwise keep calling this instance.
        /// </summary>
        protected override void Dispose(bool aDisposing)
        {
            this.FinalizeEvents();
            if (aDisposing && this.components != null)
                this.components.Dispose();
            base.Dispose(aDisposing);
        }
        public virtual void BeginInit()
        {
        }
        public virtual void EndInit()
        {
        }

        /// <summary>
        /// Calling FinalizeEvents first keeps repeated sticks from adding the same handlers more
        /// than once.
        /// </summary>
        protected virtual void InitializeEvents()
        {
            FinalizeEvents();
            tmrContext.Start();
            EventNexus.EditorScrolled += new EditorScrolledEventHandler(crEvents_EditorScrolled);
            EventNexus.CaretMoved += new CaretMovedEventHandler(crEvents_CaretMoved);
            EventNexus.WindowMoved += new WindowMovedHandler(crEvents_WindowMoved);
            EventNexus.WindowActivated += new WindowActivatedHandler(crEvents_WindowActivated);
            EventNexus.VisualStudioActivated += new DefaultHandler(crEvents_VisualStudioActivated);
            EventNexus.VisualStudioDeactivated += new DefaultHandler(crEvents_VisualStudioDeactivated);
            EventNexus.DocumentClosing += new DocumentEventHandler(crEvents_DocumentClosing);
            EventNexus.BeginShutdown += new DefaultHandler(crEvents_BeginShutdown);
            EventNexus.TextViewActivated += new TextViewHandler(crEvents_TextViewActivated);
            EventNexus.TextViewDeactivated += new TextViewHandler(crEvents_TextViewDeactivated);
        }
        /// <summary>
        /// Removing a new delegate instance works because delegates compare equal when they have
        /// the same target and method.
        /// </summary>
        protected virtual void FinalizeEvents()
        {
            EventNexus.EditorScrolled -= new EditorScrolledEventHandler(crEvents_EditorScrolled);
            EventNexus.CaretMoved -= new CaretMovedEventHandler(crEvents_CaretMoved);
            EventNexus.WindowMoved -= new WindowMovedHandler(crEvents_WindowMoved);
            EventNexus.WindowActivated -= new WindowActivatedHandler(crEvents_WindowActivated);
            EventNexus.VisualStudioActivated -= new DefaultHandler(crEvents_VisualStudioActivated);
            EventNexus.VisualStudioDeactivated -= new DefaultHandler(crEvents_VisualStudioDeactivated);
            EventNexus.DocumentClosing -= new DocumentEventHandler(crEvents_DocumentClosing);
            EventNexus.BeginShutdown -= new DefaultHandler(crEvents_BeginShutdown);
            EventNexus.TextViewActivated -= new TextViewHandler(crEvents_TextViewActivated);
            EventNexus.TextViewDeactivated -= new TextViewHandler(crEvents_TextViewDeactivated);
        }

        protected Rectangle GetTextViewBounds(TextView view)
        {
            return GetTextViewBounds(view, true);
        }
        /// <summary>
        /// Returns Rectangle.Empty for a null or disposed view; otherwise the view's screen bounds.
        /// </summary>
        protected Rectangle GetTextViewBounds(TextView view, bool withoutGutter)
        {
            if (view == null || view.IsDisposed)
                return Rectangle.Empty;

            Rectangle bounds = view.ScreenBounds;
            return bounds;
        }
        /// <summary>
        /// Only the Y coordinate is tested, so a point far left or right of the view still counts
        /// as visible.
        /// </summary>
        protected bool IsVerticallyVisible(Rectangle viewBounds, Point point)
        {
            return (point.Y >= viewBounds.Top) && (point.Y <= viewBounds.Bottom);
        }

        /// <summary>
        /// Closing also unsticks, so after this call no events or timer ticks act on the hint.
        /// </summary>
        protected void CloseStuckHint()
        {
            if (StuckHint == null || StuckHint.IsDisposed)
                return;
            StuckHint.Close();
            _HintIsHidden = true;
            UnstickFromTextView();
        }
        protected void CloseIfCaretLeavedStickRange()
        {
            if (IsHintStuck && !StuckHint.IsDisposed && StickRange != SourceRange.Empty)
            {
                TextView view = SolriNex.TextViews.Active;
                if (view != ActiveView)
                    return;

                SourcePoint sp = SolriNex.Caret.SourcePoint;
                if (!StickRange.Contains(sp))
                    CloseStuckHint();
            }
        }
        /// <summary>
        /// If any handler sets AllowClosing to false, the hint stays shown and _HintIsHidden stays
        /// false.
        /// </summary>
        protected void HideStuckHint()
        {
            if (StuckHint != null)
            {
                Boolean bAllow = true;
                if (this.StuckHintHiding != null)
                {  //Give user opportunity to process the event
                    HideHintArgs hintHidingArgs = new HideHintArgs(this.StuckHint);
                    this.StuckHintHiding(this, hintHidingArgs);
                    bAllow = hintHidingArgs.AllowClosing;
                }

                if (bAllow)
                {
                    StuckHint.Hide();
                    _HintIsHidden = true;
                }
            }
        }
        protected void ShowStuckHint()
        {
            if (StuckHint != null)
            {
                _HintIsHidden = false;
                StuckHint.Show();
            }
        }
        protected Point GetScreenPoint(TextView view, int line, int offset)
        {
            return GetScreenPoint(view, new SourcePoint(line, offset));
        }
        /// <summary>
        /// Returns Point.Empty when the view cannot map the source point, for example when it is
        /// off screen; callers treat Point.Empty as "no location".
        /// </summary>
        protected Point GetScreenPoint(TextView view, SourcePoint sourcePoint)
        {
            Point result = Point.Empty;
            if (view.GetPoint(sourcePoint, out result))
                result = view.ToScreenPoint(result);
            return result;
        }
        /// <summary>
        /// In point mode the location is recomputed from the stored line and offset. In
        /// screen-point mode the stored delta is added, so a hint placed 20 px right and 10 px
        /// below its character keeps that gap after a scroll.
        /// </summary>
        private Point GetHintLocation()
        {
            Point result = Point.Empty;
            if (ActiveView == null)
                return result;
            if (IsStuckToSourcePoint)
                result = GetScreenPoint(ActiveView, new SourcePoint(StickLine, StickOffset));
            else
            {
                result = GetScreenPoint(ActiveView, _StickSourcePoint);
                result.Offset(_DeltaSize.Width, _DeltaSize.Height);
            }
            return result;
        }

        /// <summary>
        /// Location cases recompute the position from the anchor, deactivation cases hide without
        /// unsticking, a closed view ends the stick, and caret moves only check the stick range.
        /// </summary>
        private void RefreshHint(RefreshAction refreshAction)
        {
            Point hintLocation = Point.Empty;
            switch (refreshAction)
            {
                case RefreshAction.VSActivated:
                    hintLocation = GetHintLocation();
                    SetBestHintLocation(ActiveView, hintLocation);
                    break;
                case RefreshAction.VSDeactivated:
                    HideStuckHint();
                    break;
                case RefreshAction.TextViewClosed:
                    CloseStuckHint();
                    break;
                case RefreshAction.TextViewActivated:
                case RefreshAction.TextViewMoved:
                case RefreshAction.TextViewScrolled:
                    {
                        hintLocation = GetHintLocation();
                        SetBestHintLocation(ActiveView, hintLocation);
                        break;
                    }
                case RefreshAction.TextViewDeactivated:
                    {
                        HideStuckHint();
                        break;
                    }
                case RefreshAction.CaretMoved:
                    CloseIfCaretLeavedStickRange();
                    break;
            }
        }

        /// <summary>
        /// Does nothing when the line and offset cannot be mapped to a screen point.
        /// </summary>
        protected void SetBestHintLocation(TextView view, int line, int offset)
        {
            Point screenPoint = GetScreenPoint(view, line, offset);
            if (screenPoint != Point.Empty)
                SetBestHintLocation(view, screenPoint);
        }

        /// <summary>
        /// Decides visibility before position. A point outside the view's vertical bounds hides the
        /// hint, and a point back inside shows a hidden one. Horizontal clamping and moving happen
        /// only while the hint is shown.
        /// </summary>
        protected void SetBestHintLocation(TextView view, Point screenPoint)
        {
            if (view == null || view.IsDisposed || screenPoint == Point.Empty)
                return;
            Point location = screenPoint;
            if (StuckHint == null)
                return;
            Rectangle viewBounds = GetTextViewBounds(view);
            // The rectangle the hint would cover at the new location, with its current size.
            Rectangle hintBounds = new Rectangle(location, StuckHint.Size);

            if (!_HintIsHidden && !IsVerticallyVisible(viewBounds, location))
                HideStuckHint();
            else if (_HintIsHidden && IsVerticallyVisible(viewBounds, location))
                ShowStuckHint();

            // Clamping applies only toward the side the hint is moving to. Example: view Left 100,
            // Right 600, hint width 200, new X 500. The right edge 700 passes 600, so X becomes
            // 400. A hint 600 wide would give X 0, which is then raised to Left, 100.
            if (!_HintIsHidden)
            {
                // horizontal check
                if (location.X <= StuckHint.Left && hintBounds.Left < viewBounds.Left)
                    location.X = viewBounds.Left;
                else if (location.X >= StuckHint.Left && hintBounds.Right > viewBounds.Right)
                {
                    location.X = viewBounds.Right - hintBounds.Width;
                    if (location.X < viewBounds.Left)
                        location.X = viewBounds.Left;
                }
                // Moving while a hide was vetoed is still allowed, since _HintIsHidden is then
                // false.
                StuckHint.Location = location;
            }
        }
        /// <summary>
        /// In screen-point mode this reuses the hint's current location, so it only rechecks
        /// visibility and clamping.
        /// </summary>
        protected void SetBestHintLocation()
        {
            if (IsStuckToSourcePoint)
                SetBestHintLocation(ActiveView, StickLine, StickOffset);
            else
                SetBestHintLocation(ActiveView, StuckHint.Location);
        }

        /// <summary>
        /// Turns the line and offset into a SourcePoint and keeps the stick range.
        /// </summary>
        public void StickToTextView(MessageHintBase hint, TextView view, int line, int offset, SourceRange stickRange)
        {
            StickToTextView(hint, view, new SourcePoint(line, offset), stickRange);
        }
        public void StickToTextView(MessageHintBase hint, TextView view, int line, int offset)
        {
            StickToTextView(hint, view, new SourcePoint(line, offset));
        }
        /// <summary>
        /// Returns without change when the view, the hint or the point is missing. The hint starts
        /// marked hidden, so SetBestHintLocation shows it only if the anchor is vertically inside
        /// the view.
        /// </summary>
        public void StickToTextView(MessageHintBase hint, TextView view, SourcePoint point)
        {
            if (view == null || hint == null || point == SourcePoint.Empty)
                return;
            _ActiveView = view;
            _StuckHint = hint;
            _StickSourcePoint = point;
            _IsStuckToSourcePoint = true;
            _HintIsHidden = true;
            // Events are hooked only after the state is set, so handlers never see a half-filled
            // stick. Handlers from an earlier stick are removed before they are added again, so
            // only one set is ever hooked.
            SetBestHintLocation(view, StickLine, StickOffset);
            InitializeEvents();
        }
        /// <summary>
        /// An empty stickRange leaves the stored range unchanged instead of clearing it.
        /// </summary>
        public void StickToTextView(MessageHintBase hint, TextView view, SourcePoint point, SourceRange stickRange)
        {
            if (stickRange != SourceRange.Empty)
                _StickRange = stickRange;
            StickToTextView(hint, view, point);
        }
        /// <summary>
        /// The hint is made by HintFactory rather than passed in.
        /// </summary>
        public void StickToTextView(TextView view, int line, int offset)
        {
            MessageHintBase hint = this.HintFactory.ProduceHint();
            StickToTextView(hint, view, line, offset);
        }
        public void StickToTextView(TextView view, SourcePoint point)
        {
            MessageHintBase hint = this.HintFactory.ProduceHint();
            StickToTextView(hint, view, point);
        }
        /// <summary>
        /// The screen point is turned into the character under it, and the gap between that
        /// character and the screen point is kept in _DeltaSize. Example: screen point (420, 310)
        /// over a character drawn at (400, 300) gives a delta of (20, 10). If the character cannot
        /// be mapped, the delta stays empty.
        /// </summary>
        public void StickToTextView(MessageHintBase hint, TextView view, Point screenPoint)
        {
            if (view == null || hint == null)
                return;
            _ActiveView = view;
            _StuckHint = hint;
            int line, column;
            Point viewPoint = view.ToClientPoint(screenPoint);
            int topLine, bottomLine;
            view.GetTopAndBottomLines(out topLine, out bottomLine);
            view.GetLineAndColumn(viewPoint, out line, out column);
            _StickSourcePoint = new SourcePoint(line, column);

            _DeltaSize = Size.Empty;
            Point hintLocation = Point.Empty;
            if (view.GetPoint(_StickSourcePoint, out hintLocation))
            {
                hintLocation = ActiveView.ToScreenPoint(hintLocation);
                _DeltaSize.Width = screenPoint.X - hintLocation.X;
                _DeltaSize.Height = screenPoint.Y - hintLocation.Y;
            }
            _IsStuckToSourcePoint = false;
            _HintIsHidden = true;
            SetBestHintLocation(view, screenPoint);
            InitializeEvents();
        }
        /// <summary>
        /// Unlike the other overloads, a null hint throws here instead of being ignored; the hint's
        /// current on-screen location becomes the anchor.
        /// </summary>
        public void StickToTextView(MessageHintBase hint, TextView view)
        {
            if (hint == null)
                throw new ArgumentNullException("hint");
            Point hintLocation = hint.Location;
            StickToTextView(hint, view, hintLocation);
        }
        /// <summary>
        /// These overloads use whichever text view is active at the time of the call.
        /// </summary>
        public void StickToTextView(MessageHintBase hint, int line, int offset)
        {
            TextView view = SolriNex.TextViews.Active;
            StickToTextView(hint, view, line, offset);
        }
        public void StickToTextView(MessageHintBase hint, SourcePoint point)
        {
            TextView view = SolriNex.TextViews.Active;
            StickToTextView(hint, view, point);
        }
        public void StickToTextView(int line, int offset)
        {
            TextView view = SolriNex.TextViews.Active;
            StickToTextView(view, line, offset);
        }
        public void StickToTextView(SourcePoint point)
        {
            TextView view = SolriNex.TextViews.Active;
            StickToTextView(view, point);
        }
        public void StickToTextView(MessageHintBase hint, Point screenPoint)
        {
            TextView view = SolriNex.TextViews.Active;
            StickToTextView(hint, view, screenPoint);
        }
        public void StickToTextView(MessageHintBase hint)
        {
            TextView view = SolriNex.TextViews.Active;
            StickToTextView(hint, view);
        }
        /// <summary>
        /// As with the source-point form, an empty range keeps any range stored earlier.
        /// </summary>
        public void StickToTextView(MessageHintBase hint, TextView view, Point screenPoint, SourceRange stickRange)
        {
            if (stickRange != SourceRange.Empty)
                _StickRange = stickRange;
            StickToTextView(hint, view, screenPoint);
        }
        public void StickToTextView(MessageHintBase hint, TextView view, SourceRange stickRange)
        {
            if (stickRange != SourceRange.Empty)
                _StickRange = stickRange;
            StickToTextView(hint, view);
        }
        public void StickToTextView(MessageHintBase hint, Point screenPoint, SourceRange stickRange)
        {
            TextView view = SolriNex.TextViews.Active;
            StickToTextView(hint, view, screenPoint, stickRange);
        }
        public void StickToTextView(MessageHintBase hint, SourceRange stickRange)
        {
            TextView view = SolriNex.TextViews.Active;
            StickToTextView(hint, view, stickRange);
        }
        /// <summary>
        /// Stopping events and the timer before clearing fields keeps handlers from running on a
        /// null hint or view.
        /// </summary>
        public void UnstickFromTextView()
        {
            FinalizeEvents();
            tmrContext.Stop();
            _StickRange = SourceRange.Empty;
            _ActiveView = null;
            _StuckHint = null;
            _StickSourcePoint = SourcePoint.Empty;
        }

        [Browsable(false)]
        protected int StickLine
        {
            get { return this.StickSourcePoint.Line; }
        }
        [Browsable(false)]
        protected int StickOffset
        {
            get { return this.StickSourcePoint.Offset; }
        }
        [Browsable(false)]
        protected bool IsStuckToSourcePoint
        {
            get { return _IsStuckToSourcePoint; }
        }
        /// <summary>
        /// Requires a live view and a hint whose window has been created; every event handler
        /// checks this before acting.
        /// </summary>
        [Browsable(false)]
        public bool IsHintStuck
        {
            get { return ActiveView != null && !ActiveView.IsDisposed && StuckHint != null && StuckHint.Created; }
        }
        [Browsable(false)]
        public MessageHintBase StuckHint
        {
            get { return _StuckHint; }
        }
        [Browsable(false)]
        public SourcePoint StickSourcePoint
        {
            get { return _StickSourcePoint; }
        }
        [Browsable(false)]
        public TextView ActiveView
        {
            get { return _ActiveView; }
        }
        [Browsable(false)]
        public SourceRange StickRange
        {
            get { return _StickRange; }
        }

        /// <summary>
        /// Scrolls in other views do not affect the hint.
        /// </summary>
        private void crEvents_EditorScrolled(EditorScrolledEventArgs ea)
        {
            if (IsHintStuck && ActiveView == ea.TextView)
                RefreshHint(RefreshAction.TextViewScrolled);
        }
        /// <summary>
        /// The hint is closed only when the document being closed is the stuck view's own document.
        /// </summary>
        private void crEvents_DocumentClosing(DocumentEventArgs e)
        {
            if (ActiveView == null)
                return;
            if (IsHintStuck && ActiveView.TextDocument == e.Document)
                RefreshHint(RefreshAction.TextViewClosed);
        }
        private void crEvents_VisualStudioDeactivated()
        {
            if (IsHintStuck)
                RefreshHint(RefreshAction.VSDeactivated);
        }
        /// <summary>
        /// Repositions only if the stuck view is still the active one when the IDE regains focus.
        /// </summary>
        private void crEvents_VisualStudioActivated()
        {
            if (IsHintStuck && SolriNex.TextViews.Active == ActiveView)
                RefreshHint(RefreshAction.VSActivated);
        }
        private void crEvents_TextViewActivated(TextViewEventArgs ea)
        {
            if (ActiveView == null)
                return;
            if (!IsHintStuck || (ea.TextView != ActiveView))
                return;
            RefreshHint(RefreshAction.TextViewActivated);
        }
        private void crEvents_TextViewDeactivated(TextViewEventArgs ea)
        {
            if (ActiveView == null)
                return;
            if (!IsHintStuck || (ea.TextView != ActiveView))
                return;
            RefreshHint(RefreshAction.TextViewDeactivated);
        }
        /// <summary>
        /// Only moves of the main IDE window, matched by window handle, trigger a reposition; a
        /// hidden hint is left alone.
        /// </summary>
        private void crEvents_WindowMoved(Window window, int left, int top, int width, int height)
        {
            if (!IsHintStuck || _HintIsHidden)
                return;
            if ((int)window.HWnd == SolriNex.IDE.Handle.ToInt32())
                RefreshHint(RefreshAction.TextViewMoved);
        }
        /// <summary>
        /// Both windows must be known. Documents are matched by full path, and the lost-focus test
        /// comes first, so when both windows show the same document the hint is hidden.
        /// </summary>
        private void crEvents_WindowActivated(Window gotFocusWindow, Window lostFocusWindow)
        {
            if (ActiveView == null || gotFocusWindow == null || lostFocusWindow == null)
                return;
            if (IsHintStuck && lostFocusWindow.Document != null && lostFocusWindow.Document.FullName == ActiveView.TextDocument.FullName)
                // if active view (document) was lost
                RefreshHint(RefreshAction.TextViewDeactivated);
            else
                if (IsHintStuck && gotFocusWindow.Document != null && gotFocusWindow.Document.FullName == ActiveView.TextDocument.FullName)
                // if active view (document) activated again
                RefreshHint(RefreshAction.TextViewActivated);
        }
        /// <summary>
        /// Without a stick range, caret moves never close the hint.
        /// </summary>
        private void crEvents_CaretMoved(CaretMovedEventArgs ea)
        {
            if (IsHintStuck && !StuckHint.IsDisposed && StickRange != SourceRange.Empty)
            {
                RefreshHint(RefreshAction.CaretMoved);
            }
        }
        /// <summary>
        /// Shutdown is treated like the view closing, so the hint is closed and unstuck.
        /// </summary>
        private void crEvents_BeginShutdown()
        {
            if (IsHintStuck)
                RefreshHint(RefreshAction.TextViewClosed);
        }
        /// <summary>
        /// Every 50 ms the hint is shown while the editor or the hint itself has focus, and hidden
        /// otherwise, so focus moving to another tool window hides it.
        /// </summary>
        private void tmrContext_Tick(object sender, EventArgs e)
        {
            if (tmrContext == null || !(SolriNex.Initialized) || !IsHintStuck) return;
            bool editorHasFocus = SolriNex.Editor.HasFocus;
            bool hintWindowHasFocus = this.StuckHint.HasFocus;
            if (editorHasFocus || hintWindowHasFocus)
            {
                if (_HintIsHidden)
                    this.ShowStuckHint();
            }
            else
            {
                if (!_HintIsHidden)
                    this.HideStuckHint();
            }
        }
    }

    /// <summary>
    /// Event data for StuckHintHiding, which names the hint about to be hidden.
    /// </summary>
    public class HideHintArgs
    {
        private MessageHintBase _Hint;
        private bool _AllowClosing;

        /// <summary>
        /// Hiding is allowed by default; a handler must set AllowClosing to false to prevent it.
        /// </summary>
        public HideHintArgs(MessageHintBase hint)
            : this(hint, true)
        { }

        public HideHintArgs(MessageHintBase hint, bool allowClosing)
        {
            this._Hint = hint;
            this._AllowClosing = allowClosing;
        }

        public MessageHintBase Hint
        { get { return this._Hint; } }

        /// <summary>
        /// Read by HideStuckHint after all handlers have run, so the last handler to set the value
        /// decides.
        /// </summary>
        public bool AllowClosing
        {
            get { return this._AllowClosing; }
            set { this._AllowClosing = value; }
        }
    }

}
