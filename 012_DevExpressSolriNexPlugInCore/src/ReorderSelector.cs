/*
 * Drives an in-editor selector that frames a source range and lets event handlers decide where it
 * goes. Start stores a view, range and position, and later changes flow through events: focus
 * steps go to SelectorChanged, RefactorTargetMove goes to SelectorMoved and then AfterMove, and
 * left/right moves only announce BeforeMove. Handler results come back through
 * SelectorMovedEventArgs and are written into _SelectedRange and _SelectorPosition. Refresh then
 * passes those fields to this instance's ReorderSelectorSign to rebuild the adornment. The sign is
 * created in OnInit, so Refresh and ChangeSelector need OnInit to have run first; accept and
 * cancel stop the selector before raising Commited or Canceled.
 */
using System;
using System.ComponentModel;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.PlugInCore
{
    [ToolboxItem(true)]
    public class ReorderSelector : PickerBase
    {
        #region Private fields
        /// <summary>
        /// Last direction passed to RefactorTargetMove; OnInit resets it to None.
        /// </summary>
        private MoveDirection _ActiveMoveDirection = MoveDirection.None;
        /// <summary>
        /// Range currently framed; handler results are written here through out parameters, so it
        /// changes as soon as a handler's NewRange is read back.
        /// </summary>
        private SourceRange _SelectedRange;
        private SelectorPosition _SelectorPosition;
        /// <summary>
        /// Created in OnInit; Refresh and ChangeSelector dereference it without a null check, while
        /// ShowArrows, SelectorArrowType and HideSelectorAdornment tolerate null.
        /// </summary>
        private ReorderSelectorSign _Sign;
        private IContainer components;
        #endregion
        #region  ctors, dtor
        public ReorderSelector()
            : base()
        {
            InitializeComponent();
        }
        public ReorderSelector(IContainer container)
        {
            container.Add(this);
            InitializeComponent();
        }
        #endregion ctors, dtor
        #region Private routines
        /// <summary>
        /// Creates the component container and runs a BeginInit/EndInit pair through
        /// ISupportInitialize with nothing in between.
        /// </summary>
        private void InitializeComponent()
        {
            components = new Container();
            ((ISupportInitialize)this).BeginInit();
            ((ISupportInitialize)this).EndInit();
        }
        /// <summary>
        /// Does nothing unless the selector is both active and visible. The fields are passed as
        /// out arguments, so OnChangeSelector writes straight into them and its own Refresh already
        /// draws the new range.
        /// </summary>
        private void ChangeSelector(MoveDirection direction)
        {
            if (IsActive == false || IsVisible == false)
                return;
            OnChangeSelector(direction, out _SelectedRange, out _SelectorPosition);
            // Bounds are computed from the newly selected range, so they match the drawn frame.
            _Sign.CalculateBounds(ActiveView, _SelectedRange);
        }
        /// <summary>
        /// Only announces the move through BeforeMove with the current range; the selection itself
        /// changes only when RefactorTargetMove is called.
        /// </summary>
        private void InitiateMove(MoveDirection direction)
        {
            if (IsVisible && IsActive)
                OnBeforeMove(direction);
        }
        #endregion
        #region Protected routines
        protected override void OnInit()
        {
            base.OnInit();
            _Sign = new ReorderSelectorSign();
            _ActiveMoveDirection = MoveDirection.None;
        }
        /// <summary>
        /// Left maps to Back and right to Forward; the step count goes to the base only, not to
        /// BeforeMove.
        /// </summary>
        protected override void OnMoveLeft(int steps)
        {
            base.OnMoveLeft(steps);
            InitiateMove(MoveDirection.Back);
        }
        protected override void OnMoveRight(int steps)
        {
            base.OnMoveRight(steps);
            InitiateMove(MoveDirection.Forward);
        }
        /// <summary>
        /// Focus steps change which element is framed, unlike the left/right moves, which only
        /// raise BeforeMove.
        /// </summary>
        protected override void OnFocusPrevious(int steps)
        {
            base.OnFocusPrevious(steps);
            ChangeSelector(MoveDirection.Back);
        }
        protected override void OnFocusNext(int steps)
        {
            base.OnFocusNext(steps);
            ChangeSelector(MoveDirection.Forward);
        }
        /// <summary>
        /// Refresh runs only when a Checked handler exists; with none, the method returns before
        /// redrawing.
        /// </summary>
        protected override void OnCheck()
        {
            base.OnCheck();
            if (Checked == null)
                return;
            EventArgs args = new EventArgs();
            Checked(this, args);
            Refresh();
        }
        /// <summary>
        /// Stop runs before Commited is raised, so handlers observe a selector that has already
        /// been stopped.
        /// </summary>
        protected override void OnAccept()
        {
            base.OnAccept();
            Stop();
            if (Commited == null)
                return;
            EventArgs args = new EventArgs();
            Commited(this, args);
        }
        protected override void OnCancel()
        {
            base.OnCancel();
            Stop();
            if (Canceled == null)
                return;
            EventArgs args = new EventArgs();
            Canceled(this, args);
        }
        /// <summary>
        /// Deactivates and clears the view before Refresh, so the sign removes its current
        /// adornment and rebuilds against whatever ActiveDocument reports afterwards.
        /// </summary>
        protected override void OnStop()
        {
            base.OnStop();
            Deactivate();
            SetActiveView(null);
            Refresh();
        }
        /// <summary>
        /// Paints nothing itself; drawing happens through the adornment the sign adds to the
        /// document.
        /// </summary>
        protected override void OnPaint(EditorPaintEventArgs ea)
        {
        }
        /// <summary>
        /// Passes the current range and position; changes a handler makes to these args are not
        /// read back.
        /// </summary>
        protected void OnBeforeMove(MoveDirection moveDirection)
        {
            if (BeforeMove != null)
            {
                SelectorMovedEventArgs args = new SelectorMovedEventArgs(moveDirection, _SelectedRange, _SelectorPosition);
                BeforeMove(this, args);
            }
        }
        /// <summary>
        /// Single-step overload that forwards with a count of 1.
        /// </summary>
        protected virtual void OnMoveSelector(MoveDirection direction, out SourceRange newRange, out SelectorPosition newSelectorPosition)
        {
            OnMoveSelector(direction, 1, out newRange, out newSelectorPosition);
        }
        /// <summary>
        /// Lets SelectorMoved handlers compute the new range from the old one and PositionsCount;
        /// with no handler, the outputs become SourceRange.Empty and Middle. When
        /// RefactorTargetMove calls this method, newRange aliases _SelectedRange, so the args are
        /// built from the old range and the Refresh in the finally block draws the new one.
        /// </summary>
        protected virtual void OnMoveSelector(MoveDirection direction, int positionsCount, out SourceRange newRange, out SelectorPosition newSelectorPosition)
        {
            // Captured before any handler runs, because the out parameter may alias _SelectedRange
            // and overwrite it.
            SourceRange oldRange = _SelectedRange;
            // Stays equal to the old range unless a handler completes, so both the no-handler path
            // and a throwing handler skip the Refresh below.
            SourceRange adjustedRange = _SelectedRange;
            try
            {
                if (SelectorMoved != null)
                {
                    SelectorMovedEventArgs args = new SelectorMovedEventArgs(direction, _SelectedRange, _SelectorPosition);
                    args.PositionsCount = positionsCount;
                    SelectorMoved(this, args);
                    newRange = args.NewRange;
                    newSelectorPosition = args.SelectorPosition;
                    adjustedRange = newRange;
                }
                else
                {
                    newRange = SourceRange.Empty;
                    newSelectorPosition = SelectorPosition.Middle;
                }
            }
            finally
            {
                if (adjustedRange != SourceRange.Empty && (adjustedRange.Start.Line != oldRange.Start.Line || adjustedRange.Start.Offset != oldRange.Start.Offset))
                    Refresh();
            }
        }
        protected void OnAfterMove()
        {
            if (AfterMove != null)
            {
                EventArgs args = new EventArgs();
                AfterMove(this, args);
            }
        }
        /// <summary>
        /// Works like OnMoveSelector but without a step count or a start check: Refresh always
        /// runs, including when no handler exists and the outputs are set to SourceRange.Empty and
        /// Middle.
        /// </summary>
        protected virtual void OnChangeSelector(MoveDirection direction, out SourceRange newRange, out SelectorPosition newSelectorPosition)
        {
            if (SelectorChanged != null)
            {
                SelectorMovedEventArgs args = new SelectorMovedEventArgs(direction, _SelectedRange, _SelectorPosition);
                SelectorChanged(this, args);
                newRange = args.NewRange;
                newSelectorPosition = args.SelectorPosition;
            }
            else
            {
                newRange = SourceRange.Empty;
                newSelectorPosition = SelectorPosition.Middle;
            }

            Refresh();
        }
        #endregion Protected routines
        #region Overriden properties
        protected override bool SupportsHorizontalMoves
        {
            get { return true; }
        }
        protected override bool SupportsChecks
        {
            get { return true; }
        }
        protected override bool SupportsFocusing
        {
            get { return true; }
        }
        #endregion Overriden
        #region Public interface
        /// <summary>
        /// Rebuilds the adornment from the active document, the selected range and the position.
        /// </summary>
        public override void Refresh()
        {
            _Sign.UpdateAdornment(ActiveDocument, _SelectedRange, _SelectorPosition);
        }
        /// <summary>
        /// Removes the drawn frame without changing the selection; does nothing before OnInit has
        /// created the sign.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void HideSelectorAdornment()
        {
            if (_Sign == null)
                return;
            _Sign.RemoveAdornment();
        }
        /// <summary>
        /// The empty-range check comes first, so an empty range throws even when the view is null.
        /// A null view with a valid range returns without starting or changing any state. The base
        /// starts on the view before the range is stored and drawn.
        /// </summary>
        public void Start(TextView view, SourceRange range, SelectorPosition selectorPosition)
        {
            if (range == SourceRange.Empty)
                throw new ArgumentException("range cannot be empty", "range");
            if (view == null)
                return;
            InternalStart(view);
            _SelectedRange = range;
            _SelectorPosition = selectorPosition;
            Refresh();
        }
        /// <summary>
        /// Empty ranges are ignored, which keeps the previous selection.
        /// </summary>
        public void SetSelectedRange(SourceRange newRange)
        {
            if (newRange == SourceRange.Empty)
                return;
            _SelectedRange = newRange;
            Refresh();
        }
        public void RefactorTargetMove(MoveDirection direction)
        {
            RefactorTargetMove(direction, 1);
        }
        /// <summary>
        /// Ignored unless visible and active. Otherwise it records the direction, lets
        /// SelectorMoved handlers move the range by positionsCount, then raises AfterMove even when
        /// nothing changed.
        /// </summary>
        public void RefactorTargetMove(MoveDirection direction, int positionsCount)
        {
            if (IsVisible == false || IsActive == false)
                return;
            _ActiveMoveDirection = direction;
            OnMoveSelector(_ActiveMoveDirection, positionsCount, out _SelectedRange, out _SelectorPosition);
            OnAfterMove();
        }
        #endregion
        #region Public properties
        [Browsable(false)]
        public ReorderSelectorSign Sign { get { return _Sign; } }
        /// <summary>
        /// Static and forwarded to ReorderSelectorSign, so setting it affects every selector and
        /// every sign; assigning the same reference does nothing.
        /// </summary>
        [Browsable(true)]
        public static ReorderSelectorAppearance Appearance
        {
            get { return ReorderSelectorSign.Appearance; }
            set
            {
                if (ReorderSelectorSign.Appearance == value)
                    return;
                ReorderSelectorSign.Appearance = value;
            }
        }
        /// <summary>
        /// Reports true and drops assignments until OnInit has created the sign.
        /// </summary>
        [Browsable(true)]
        public bool ShowArrows
        {
            get { return _Sign == null || _Sign.ShowArrows; }
            set
            {
                if (_Sign != null)
                    _Sign.ShowArrows = value;
            }
        }
        /// <summary>
        /// Reports Direct and drops assignments until the sign exists.
        /// </summary>
        [Browsable(true)]
        public SelectorArrowType SelectorArrowType
        {
            get { return _Sign == null ? SelectorArrowType.Direct : _Sign.SelectorArrowType; }
            set
            {
                if (_Sign == null)
                    return;
                _Sign.SelectorArrowType = value;
            }
        }
        /// <summary>
        /// Unlike SetSelectedRange, this setter accepts an empty range and does not redraw.
        /// </summary>
        [Browsable(false)]
        public SourceRange SelectedRange
        {
            get { return _SelectedRange; }
            set { _SelectedRange = value; }
        }

        /// <summary>
        /// Set without a redraw; the next Refresh picks it up.
        /// </summary>
        [Browsable(false)]
        public SelectorPosition SelectorPosition
        {
            get { return _SelectorPosition; }
            set { _SelectorPosition = value; }
        }
        #endregion
        #region Public event infrastructure
        /// <summary>
        /// BeforeMove comes from left/right moves, SelectorMoved and AfterMove from
        /// RefactorTargetMove, and SelectorChanged from focus steps.
        /// </summary>
        public event SelectorMovedEventHandler
            BeforeMove;
        public event EventHandler
            AfterMove;
        public event SelectorMovedEventHandler
            SelectorMoved;
        public event SelectorMovedEventHandler
            SelectorChanged;
        public event EventHandler
            Checked;
        public event EventHandler
            Canceled;
        public event EventHandler
            Commited;
        #endregion
    } // class ReorderSelector
}
