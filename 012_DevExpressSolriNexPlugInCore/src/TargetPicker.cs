/*
 * Provides an editor control that lets the user choose where code will be inserted by moving a
 * marker line by line through a text view, then reports the chosen location. A Start overload
 * records the starting view position and binds the view, then either shows the marker with its
 * hints or accepts the location at once without drawing anything. While the picker is active, each
 * move removes the marker adornment and moves the location, then re-adds the adornment and
 * repositions the message and code-preview hints that are stuck to the view. Accept and cancel
 * both call Stop, which tears down the hints, the region helper and the state. Accept then raises
 * TargetSelected, while cancel restores the initial view position and raises Canceled.
 */
namespace DevExpress.SolriNex.PlugInCore {
  using DevExpress.SolriNex.Adornments;
  using DevExpress.SolriNex.Core;
  using DevExpress.SolriNex.StructuralParser;
  using DevExpress.SolriNex.UserControls;
  using DevExpress.ZenmeRix.Adornments;
  using System;
  using System.ComponentModel;
  using System.Drawing;
  using System.Windows.Forms;

  [ToolboxItem(true)]
  public class TargetPicker : PickerBase {
    private IContainer components;
    public TargetPicker() {
      InitializeComponent();
    }
    /// <summary>
    /// Registers the picker with the given container so it is disposed along with it; a null
    /// container throws before initialization runs.
    /// </summary>
    public TargetPicker(IContainer container) {
      container.Add(this);
      InitializeComponent();
    }
    private void InitializeComponent() {
      this.components = new Container();
      ((ISupportInitialize)(this)).BeginInit();
      // 
      // TargetPicker
      // 
      ((ISupportInitialize)(this)).EndInit();
    }
    /// <summary>
    /// Finds how many characters of the line the marker can span while its end stays visible. It
    /// starts one past the line's end and steps back one character at a time until the offset is
    /// visible or the count reaches MinimumLength or 5, whichever is larger. For example, a
    /// 30-character line starts at 31. If the view shows offsets only up to 20, the loop stops at
    /// 20, and with MinimumLength 10 it never goes below 10.
    /// </summary>
    private int GetAppropriateLineLength(TextView view, int line) {
      const int MinLength = 5;
      int result = view.LengthOfLine(line) + 1;
      while (!view.LineOffsetIsVisible(line, result) && result > MinimumLength && result > MinLength) {
        result -= 1;
      }
      return result;
    }
    /// <summary>
    /// Unsubscribes the mouse-down handler added in OnInit, so the event no longer references this
    /// picker.
    /// </summary>
    protected override void OnDispose() {
      base.OnDispose();
      EventNexus.EditorMouseDown -= new EditorMouseEventHandler(ehEditorMouseDown);
    }
    /// <summary>
    /// Any mouse click in an editor cancels an active picker; clicks while it is inactive are
    /// ignored.
    /// </summary>
    private void ehEditorMouseDown(EditorMouseEventArgs ea) {
      if (!this.IsActive)
        return;
      this.Cancel();
    }
    /// <summary>
    /// Brings the picker into view by expanding the regions around the start point and scrolling so
    /// the span from the start to the hint point is visible, then adds the marker adornment. It
    /// does nothing when the view is gone or the document has no file node.
    /// </summary>
    protected void EnsurePickerIsVisible() {
      if (ActiveView == null || ActiveView.IsDisposed)
        return;
      TextDocument document = ActiveView.TextDocument;
      if (document == null || document.FileNode == null)
        return;
      SourcePoint hintPoint = GetHintSourcePoint();
      SourcePoint startPoint = GetPickerStartSourcePoint();
      this._NavigationHelper.ExpandParentRegions(startPoint);
      ActiveView.EnsureSpanIsVisible(startPoint, hintPoint);
      AddPickerAdornment(document);
    }
    /// <summary>
    /// Does nothing when no adornment is held, so it can run twice per move, once through
    /// OnBeforeMove and once through Hide.
    /// </summary>
    private void DeletePickerAdornment(TextDocument document) {
      if (document == null || this._PickerAdornment == null)
        return;
      DocumentAdornmentsHost host = document.GetAdornmentsHost();
      if (host == null)
        return;
      host.RemoveAdornment(this._PickerAdornment);
      this._PickerAdornment = null;
    }
    /// <summary>
    /// Skipped in silent mode, so a picker started with BeforeTarget or AfterTarget never draws a
    /// marker. Callers remove the previous adornment first, because this method overwrites the
    /// stored reference.
    /// </summary>
    private void AddPickerAdornment(TextDocument document) {
      if (document == null)
        return;
      if (this._Silent == true)
        return;
      TextView activeView = TextView.Active;
      DocumentAdornmentsHost host = document.GetAdornmentsHost();
      if (host == null)
        return;
      this._PickerAdornment = GetPickerAdornment();
      if (this._PickerAdornment == null)
        return;
      host.AddAdornment("CR_Outlining", this._PickerAdornment);
    }
    private TargetPickerDocumentAdornment GetPickerAdornment() {
      // The adornment spans from the location's offset to that offset plus the picker
      // length, all on the picker's line.
      DocPoint start = new DocPoint(this._Location.Line, 0.0f, this._Location.Offset, 0.0f);
      // With Offset 4 and a picker length of 10, the adornment covers offsets 4 to 14.
      int endOffset = this._Location.Offset + CalculatePickerLength();
      DocPoint end = new DocPoint(this._Location.Line, 0.0f, endOffset, 0.0f);
      return new TargetPickerDocumentAdornment("", this.ActiveView, start, end);
    }
    /// <summary>
    /// The hint anchor is the marker's right end on its line, the same end point that the adornment
    /// and InsertionPoint use.
    /// </summary>
    protected SourcePoint GetHintSourcePoint() {
      int lineNumber = this.Location.Line;
      int offset = Location.Offset + CalculatePickerLength();
      SourcePoint result = new SourcePoint(lineNumber, offset);
      return result;
    }
    protected SourcePoint GetPickerStartSourcePoint() {
      int lineNumber = this.Location.Line;
      int offset = Location.Offset;
      SourcePoint result = new SourcePoint(lineNumber, offset);
      return result;
    }
    /// <summary>
    /// Converts the hint anchor to screen coordinates and returns false when the view cannot map
    /// the line and offset. When a BigHint and Code are both present, it creates the message hint
    /// if needed and lifts the point by the hint's height plus a third of a line. With LineHeight
    /// 15 and a hint 40 high, a screen Y of 200 becomes 155.
    /// </summary>
    protected bool GetHintPoint(out Point point) {
      SourcePoint src = GetHintSourcePoint();
      if (ActiveView.GetPoint(src.Line, src.Offset, out point)) {
        point = ActiveView.ToScreenPoint(point);
        if (BigHint != null && !string.IsNullOrEmpty(_Code)) {
          if (_MessageHint == null)
            _MessageHint = new MessageHintBase();
          int shift = ActiveView.LineHeight / 3;
          point = new Point(point.X, point.Y - _MessageHint.Height - shift);
        }
        return true;
      }
      return false;
    }
    /// <summary>
    /// Shows the BigHint at the anchor and keeps the hint it returns, which replaces any one
    /// GetHintPoint created for measuring. The reference is cleared when the hint closes, and the
    /// hint is stuck to the view at its location.
    /// </summary>
    protected void StartBigHint() {
      Point point = Point.Empty;
      if (BigHint != null) {
        if (GetHintPoint(out point)) {
          _MessageHint = BigHint.ShowAt(point);
          _MessageHint.Closed += new EventHandler(MessageHint_Closed);
          StickBigHint();
        }
      }
    }
    /// <summary>
    /// Runs only when Code is set. It creates the preview BigHint and window on first use, loads
    /// Code into the window and places it below the message hint. StickCodePreviewBigHint is called
    /// even when no point was found, since it checks its own preconditions.
    /// </summary>
    protected void StartCodePreviewBigHint() {
      if (string.IsNullOrEmpty(_Code))
        return;
      RequestCodePreviewBigHint();
      RequestCodePreviewHint();
      if (_CodePreviewBigHint != null && _CodePreviewWindow != null) {
        Point point = Point.Empty;
        if (GetHintPoint(out point)) {
          point = CorrectPreviewWindowLocation(point);
          _CodePreviewWindow.Hint.Location = point;
        }
      }
      StickCodePreviewBigHint();
    }

    /// <summary>
    /// Moves a point down past the message hint plus two thirds of a line, so the preview sits
    /// below the message hint. Continuing the GetHintPoint example, Y 155 with height 40 and a
    /// shift of 5 becomes 205, just below the line's anchor at 200. Without a message hint the
    /// point is returned unchanged.
    /// </summary>
    private Point CorrectPreviewWindowLocation(Point point) {
      Point result = point;
      if (_MessageHint != null) {
        int shift = ActiveView.LineHeight / 3;
        result = new Point(point.X, point.Y + _MessageHint.Height + shift * 2);
      }
      return result;
    }
    protected void StickCodePreviewBigHint()  {
      if (string.IsNullOrEmpty(_Code) || _CodePreviewBigHint == null || _CodePreviewWindow == null)
        return;
      _CodePreviewBigHint.StickToTextView(_CodePreviewWindow.Hint, ActiveView, _CodePreviewWindow.Hint.Location);
    }
    protected void StickBigHint() {
      if (_MessageHint == null)
        return;
      BigHint.StickToTextView(_MessageHint, ActiveView, _MessageHint.Location);
    }
    /// <summary>
    /// Unsticks only when the preview window's hint is the one currently stuck to the preview
    /// BigHint, so any other hint stuck to it is left alone.
    /// </summary>
    protected void UnStickCodePreviewBigHint() {
      if (_CodePreviewWindow != null && _CodePreviewBigHint != null && _CodePreviewWindow.Hint == _CodePreviewBigHint.StuckHint) {
        _CodePreviewBigHint.UnstickFromTextView();
      }
    }
    /// <summary>
    /// Same check for the message hint, because the BigHint may have a different hint stuck to it.
    /// </summary>
    protected void UnStickBigHint() {
      if (_MessageHint == null)
        return;
      if (_MessageHint == BigHint.StuckHint) {
        BigHint.UnstickFromTextView();
      }
    }

    /// <summary>
    /// Re-shows an existing message hint at the current anchor and re-sticks both hints; the
    /// shortcuts hint is shown either way.
    /// </summary>
    protected override void ShowHinting() {
      Point point = Point.Empty;
      if (_MessageHint != null) {
        if (GetHintPoint(out point)) {
          _MessageHint.ShowAt(point);
          StickBigHint();
          StickCodePreviewBigHint();
        }
      }
      ShowShortcutsHint();
    }
    /// <summary>
    /// Called after a move: the preview is unstuck, placed below the new anchor and stuck again. If
    /// the anchor cannot be mapped, the preview stays unstuck.
    /// </summary>
    protected void MoveCodePreviewHintToPicker() {
      if (_CodePreviewWindow == null)
        return;
      UnStickCodePreviewBigHint();
      Point point = Point.Empty;
      if (GetHintPoint(out point)) {
        point = CorrectPreviewWindowLocation(point);
        _CodePreviewWindow.Hint.Location = point;
        StickCodePreviewBigHint();
      }
    }
    /// <summary>
    /// Same unstick, move and restick sequence for the message hint, using the anchor from
    /// GetHintPoint without the preview offset.
    /// </summary>
    protected void MoveHintToPicker() {
      if (_MessageHint == null)
        return;
      UnStickBigHint();
      Point point = Point.Empty;
      if (GetHintPoint(out point)) {
        _MessageHint.Location = point;
        StickBigHint();
      }
    }
    private void HideShortcutHinting() {
      if (_ShortcutsHint != null)
        SolriNex.Hints.HideShortcutsHint(true);
    }
    /// <summary>
    /// Hides the hint without dropping the reference, so ShowHinting can show the same hint again;
    /// StopBigHint, by contrast, releases it.
    /// </summary>
    private void HideBigHint() {
      if (_MessageHint == null)
        return;
      if (_MessageHint.Visible) {
        BigHint.UnstickFromTextView();
        _MessageHint.Hide();
      }
    }

    private void HideCodePreviewBigHint() {
      if (_CodePreviewWindow == null)
        return;
      if (_CodePreviewWindow.Hint.Visible) {
        _CodePreviewBigHint.UnstickFromTextView();
        _CodePreviewWindow.Hint.Hide();
      }
    }
    /// <summary>
    /// Hides all three hints but keeps them, so ShowHinting can bring them back.
    /// </summary>
    protected override void HideHinting() {
      HideShortcutHinting();
      HideBigHint();
      HideCodePreviewBigHint();
    }
    /// <summary>
    /// Releases the preview window, so the next StartCodePreviewBigHint builds a new one; the
    /// preview BigHint itself is kept.
    /// </summary>
    protected void StopCodePreviewBigHint() {
      if (_CodePreviewBigHint != null && _CodePreviewWindow != null) {
        _CodePreviewWindow.HidePreview();
        _CodePreviewWindow = null;
        _CodePreviewBigHint.UnstickFromTextView();
      }
      HideShortcutHinting();
    }
    protected void StopBigHint() {
      if (BigHint != null && _MessageHint != null) {
        _MessageHint.Hide();
        _MessageHint = null;
        BigHint.UnstickFromTextView();
      }
    }
    private void ShowShortcutsHint() {
      if (_ShortcutsHint == null)
        return;
      _ShortcutsHint.Show();
    }
    /// <summary>
    /// Visible start: clears silent mode so the adornment is drawn, builds the location from the
    /// start element, then scrolls to and marks it. It hides the caret until OnStop shows it again,
    /// then shows the hints. The view argument is only null-checked; the work uses ActiveView.
    /// </summary>
    private void StartWithPicker(TextView view, LanguageElement start) {
      if (view == null) throw new ArgumentNullException("view", "Text view can't be null");
      if (start == null) throw new ArgumentNullException("start", "Start element can't be null");
      _Silent = false;
      InitializeLocation(start);
      EnsurePickerIsVisible();
      Refresh();
      if (ActiveView != null)
        ActiveView.HideCaret();
      StartBigHint();
      StartCodePreviewBigHint();
      ShowShortcutsHint();
    }

    /// <summary>
    /// Silent start: no marker or hints are shown, and the location is accepted at once through
    /// Accept. AfterTarget sets IsUnderActive on the location before accepting.
    /// </summary>
    private void StartSilent(TextView view, LanguageElement start, bool afterTarget) {
      if (view == null) throw new ArgumentNullException("view", "Text view can't be null");
      if (start == null) throw new ArgumentNullException("start", "Start element can't be null");
      _Silent = true;
      InitializeLocation(start);
      if (afterTarget)
        Location.IsUnderActive = afterTarget;
      Accept();
    }
    /// <summary>
    /// Reuses an existing window, adding Code to it and preparing the preview again on each call.
    /// </summary>
    private void RequestCodePreviewHint() {
      if (_CodePreviewWindow == null)
        _CodePreviewWindow = new CodePreviewWindow();
      _CodePreviewWindow.AddCode(_Code);
      _CodePreviewWindow.PreparePreview();
    }
    private void RequestCodePreviewBigHint() {
      if (_CodePreviewBigHint == null)
        _CodePreviewBigHint = new BigHint();
    }
    private void MessageHint_Closed(object sender, EventArgs e) {
      _MessageHint = null;
    }
    #region Inherited Methods

    /// <summary>
    /// Subscribes the mouse-down cancel handler, which OnDispose removes, and creates the
    /// InsertionPoint with the shared appearance colors. It also sets the defaults: MinimumLength
    /// 10 to match its DefaultValue, hint off, a new region helper and new options, and no state.
    /// </summary>
    protected override void OnInit() {
      base.OnInit();
      EventNexus.EditorMouseDown += new EditorMouseEventHandler(ehEditorMouseDown);
      InsertionPoint = new InsertionPoint();
      InsertionPoint.LineColor = LineColor;
      InsertionPoint.ArrowLineColor = LineColor;
      InsertionPoint.ArrowFillColor = FillColor;
      MinimumLength = 10;
      ShowHint = false;
      _NavigationHelper = new RegionExpander();
      _Options = new TargetPickerOptions();
      _State = null;
    }
    /// <summary>
    /// Hints are unstuck before EnsurePickerIsVisible scrolls and are restuck only after they move
    /// to the new anchor. LocationChanged is raised before Refresh recomputes the marker bounds.
    /// </summary>
    private void OnAfterMove() {
      UnStickBigHint();
      UnStickCodePreviewBigHint();
      EnsurePickerIsVisible();
      MoveHintToPicker();
      MoveCodePreviewHintToPicker();
      OnLocationChanged();
      Refresh();
    }
    /// <summary>
    /// Removes the marker while it still describes the old location.
    /// </summary>
    private void OnBeforeMove() {
      DeletePickerAdornment(ActiveDocument);
    }
    /// <summary>
    /// Every move override follows the same order: remove the old marker, let the base handle the
    /// move, invalidate, move the location, then redraw at the new place through OnAfterMove.
    /// </summary>
    protected override void OnMoveDown(int steps) {
      OnBeforeMove();
      base.OnMoveDown(steps);
      Hide();
      Location.MoveDown(steps);
      OnAfterMove();
    }
    protected override void OnMoveUp(int steps) {
      OnBeforeMove();
      base.OnMoveUp(steps);
      Hide();
      Location.MoveUp(steps);
      OnAfterMove();
    }
    protected override void OnMovePageUp() {
      OnBeforeMove();
      base.OnMovePageUp();
      Hide();
      Location.MovePageUp();
      OnAfterMove();
    }
    protected override void OnMovePageDown() {
      OnBeforeMove();
      base.OnMovePageDown();
      Hide();
      Location.MovePageDown();
      OnAfterMove();
    }
    protected override void OnMoveHome() {
      OnBeforeMove();
      base.OnMoveHome();
      Hide();
      Location.MoveHome();
      OnAfterMove();
    }
    protected override void OnMoveEnd() {
      OnBeforeMove();
      base.OnMoveEnd();
      Hide();
      Location.MoveEnd();
      OnAfterMove();
    }
    /// <summary>
    /// Stores the drop edit point as a named insertion point in the document. It then captures the
    /// location, view and state, because Stop clears _Location and _State and resets the active
    /// view. TargetSelected handlers therefore run after the picker has stopped, and centering uses
    /// the captured view.
    /// </summary>
    protected override void OnAccept() {
      base.OnAccept();
      EnvDTE.EditPoint P = Location.DropTargetEditPoint(ActiveDocument);
      ActiveDocument.StoreInsertionPoint("$ZenmeRix$", new SourcePoint(P.Line, P.LineCharOffset));
      TargetPickerLocation dropLocation = Location;
      TextView activeView = ActiveDocument.ActiveView;
      object currState = _State;
      Stop();
      OnTargetSelected(dropLocation, currState);
      if (_CenterLocationAfterSelect && activeView != null) {
        activeView.CenterLine(dropLocation.Position.Line);
      }
    }
    /// <summary>
    /// Stops first, so OnCanceled restores the initial view with the picker already torn down.
    /// </summary>
    protected override void OnCancel() {
      base.OnCancel();
      Stop();
      OnCanceled();
    }
    /// <summary>
    /// Reverses the start: lets the region helper clean up and shows the caret that was hidden at
    /// start. It then releases the message and preview hints, removes the marker, and drops the
    /// location, state and view before the base stop.
    /// </summary>
    protected override void OnStop() {
      _NavigationHelper.CleanUp();
      Deactivate();
      if (ActiveView != null)
        ActiveView.ShowCaret();
      StopBigHint();
      StopCodePreviewBigHint();
      HideShortcutHinting();
      Hide();
      _Location = null;
      _State = null;
      SetActiveView(null);
      base.OnStop();
    }
    protected override void OnPaint(EditorPaintEventArgs ea) {
    }
    #region Public Properties
    protected override bool SupportsVerticalMoves {
      get {
        return true;
      }
    }
    [ 
    DefaultValue(false),
	  Category("Behaviour"),
	  Description("Set this property to true if the target picker location should be accepted by an alpha-numeric key.") ]
    public bool AcceptOnAlphaChar {
      get {
        return _AcceptOnAlphaChar;
      }
      set {
        _AcceptOnAlphaChar = value;
      }
    }
    /// <summary>
    /// Draws the marker; Paint copies the shared appearance into it before each draw.
    /// </summary>
    [Browsable(false)]
    public InsertionPoint InsertionPoint {
      get {
        return _InsertionPoint;
      }
      set {
        if (_InsertionPoint == value)
          return;
        _InsertionPoint = value;
      }
    }
    [Browsable(false)]
    public TargetPickerLocation Location {
      get {
        return _Location;
      }
    }
    /// <summary>
    /// Lower bound for CalculatePickerLength and for how far GetAppropriateLineLength shrinks;
    /// OnInit sets it to 10.
    /// </summary>
    [
    Category("Behaviour"),
    DefaultValue(10),
    Description("Gets or sets the minimum number of chars that target picker could have.")]
    public int MinimumLength {
      get {
        return _MinimumLength;
      }
      set {
        if (_MinimumLength == value)
          return;
        _MinimumLength = value;
      }
    }
    [ 
    DefaultValue(false),
	  Category("Hint"),
	  Description("Gets or sets flag that determines whether hint is shown.") ]
    public bool ShowHint {
      get {
        return _ShowHint;
      }
      set {
        if (_ShowHint == value)
          return;
        _ShowHint = value;
      }
    }
    [Browsable(false)]
    public TargetPickerOptions Options {
      get {
        return _Options;
      }
    }
    /// <summary>
    /// A non-empty value turns on the code preview window and makes GetHintPoint lift the message
    /// hint above the line.
    /// </summary>
    [ 
	  Category("Hint"),
	  Description("Gets or sets inserting code that will be shown when picker is started.") ]
    public string Code {
      get {
        return _Code;
      }
      set {
        _Code = value;
      }
    }
    /// <summary>
    /// Read in OnAccept after the TargetSelected handlers have run.
    /// </summary>
    [
    Description("Should be set to true if target location must be centered after refactoring applied."),
    DefaultValue(false)]
    public bool CenterLocationAfterSelect {
      get {
        return _CenterLocationAfterSelect;
      }
      set {
        _CenterLocationAfterSelect = value;
      }
    }
    /// <summary>
    /// When null, StartBigHint shows nothing and GetHintPoint applies no upward shift.
    /// </summary>
    [ 
	  Category("Hint"),
	  Description("Gets or sets BigHint that will be shown when picker is started.") ]
    public BigHint BigHint {
      get {
        return _BigHint;
      }
      set {
        if (_BigHint == value)
          return;
        _BigHint = value;
      }
    }
    [
    Category("Hint"),
    Description("Gets or sets ShortcutsHint that will be shown when picker is started.")]
    public ShortcutsHint ShortcutsHint {
      get {
        return _ShortcutsHint;
      }
      set {
        if (_ShortcutsHint == value)
          return;
        _ShortcutsHint = value;
      }
    }
    #endregion
    #endregion
    #region Static Properties
    /// <summary>
    /// One appearance shared by every picker; the static color properties and the Paint overloads
    /// read through it.
    /// </summary>
    private static TargetPickerAppearance _Appearance = new TargetPickerAppearance();
    public static Color LineColor {
      get {
        return Appearance.LineColor;
      }
      set {
        if (Appearance.LineColor == value)
          return;
        Appearance.LineColor = value;
      }
    }
    public static Color FillColor {
      get {
        return Appearance.FillColor;
      }
      set {
        if (Appearance.FillColor == value)
          return;
        Appearance.FillColor = value;
      }
    }
    public static int FillOpacity {
      get {
        return Appearance.FillOpacity;
      }
      set {
        if (Appearance.FillOpacity == value)
          return;
        Appearance.FillOpacity = value;
      }
    }
    /// <summary>
    /// Setting null is allowed; the next read creates a default appearance.
    /// </summary>
    public static TargetPickerAppearance Appearance {
      get {
        if (_Appearance == null) {
          _Appearance = new TargetPickerAppearance();
        }
        return _Appearance;
      }
      set {
        if (_Appearance == value)
          return;
        _Appearance = value;
      }
    }
    #endregion
    #region Protected Properties
    protected TargetPickerLocation _Location;
    [Browsable(false)]
    public ViewPosition InitialViewPosition { get { return _InitialViewPosition; } }
    #region PickerAdornment
    private DevExpress.ZenmeRix.Adornments.TextDocumentAdornment _PickerAdornment;
    #endregion
    #endregion
    #region Public methods
    /// <summary>
    /// Virtual so a subclass can build the location differently; the picker's Options are passed to
    /// the location.
    /// </summary>
    public virtual void InitializeLocation(LanguageElement start) {
      _Location = new TargetPickerLocation(start, Options);
    }
    /// <summary>
    /// The Start overloads fill in defaults step by step: the active method or property as the
    /// start element, UsePicker mode, null state, and the active text view as the initial view.
    /// </summary>
    public override void Start(TextView view) {
      Start(view, SolriNex.Source.ActiveMethodOrProperty);
    }
    public void Start(TextView view, object state) {
      Start(view, SolriNex.Source.ActiveMethodOrProperty, state);
    }
    public void Start(TextView view, LanguageElement start) {
      Start(view, start, InsertCode.UsePicker);
    }
    public void Start(TextView view, LanguageElement start, object state) {
      Start(view, start, InsertCode.UsePicker, state);
    }
    public void Start(TextView view, LanguageElement start, InsertCode insertAt) {
      Start(view, start, insertAt, null);
    }
    public void Start(TextView view, LanguageElement start, InsertCode insertAt, object state) {
      if (start == null) throw new ArgumentNullException("start");
      TextView initialView = SolriNex.TextViews.Active;
      Start(initialView, view, start, insertAt, state);
    }
    /// <summary>
    /// Records the initial view position for restoring on cancel, binds the view, and keeps the
    /// state for TargetSelected. It then prepares the region helper for the document and starts
    /// visibly or silently according to insertAt.
    /// </summary>
    public void Start(TextView initialView, TextView view, LanguageElement start, InsertCode insertAt, object state) {
      if (start == null) throw new ArgumentNullException("start");
      if (initialView != null) {
        _InitialViewPosition = initialView.GetPosition();
      }
      InternalStart(view);
      _State = state;
      _NavigationHelper.Initialize(ActiveDocument);
      switch (insertAt) {
        case InsertCode.UsePicker:
          StartWithPicker(view, start);
          break;
        case InsertCode.BeforeTarget:
          StartSilent(view, start, false);
          break;
        case InsertCode.AfterTarget:
          StartSilent(view, start, true);
          break;
      }
    }
    /// <summary>
    /// Invalidates the view so the marker is repainted away, then removes the adornment; ActiveView
    /// must not be null here.
    /// </summary>
    public void Hide() {
      ActiveView.Invalidate();
      DeletePickerAdornment(ActiveDocument);
    }
    /// <summary>
    /// Copies the shared appearance into InsertionPoint before drawing, so appearance changes show
    /// at the next paint. The span runs from Offset to Offset plus the picker length.
    /// </summary>
    public void Paint(EditorPaintEventArgs ea) {
      InsertionPoint.LineColor = TargetPicker.LineColor;
      InsertionPoint.ArrowLineColor = TargetPicker.LineColor;
      InsertionPoint.ArrowFillColor = TargetPicker.FillColor;
      InsertionPoint.ArrowFillOpacity = TargetPicker.FillOpacity;
      InsertionPoint.Paint(ea, Location.Line, Location.Offset, Location.Offset + CalculatePickerLength());
    }
    /// <summary>
    /// Recomputes the marker bounds for the current span and invalidates the view; it does nothing
    /// when there is no view.
    /// </summary>
    public override void Refresh() {
      if (ActiveView == null)
        return;
      InsertionPoint.CalculateBounds(ActiveView, Location.Line, Location.Offset, Location.Offset + CalculatePickerLength());
      ActiveView.Invalidate();
    }
    /// <summary>
    /// Width of the marker in characters: 1 without a bottom element or view, otherwise the visible
    /// length of the location's line, and never less than MinimumLength. With MinimumLength 10, a
    /// location without a bottom element gets 10, while one on a fully visible 25-character line
    /// gets 26.
    /// </summary>
    public int CalculatePickerLength() {
      int length = 1;
      if (Location.BottomElement != null && ActiveView != null) {
        length = GetAppropriateLineLength(ActiveView, Location.Position.Line);
      }
      length = Math.Max(length, MinimumLength);
      return length;
    }
    /// <summary>
    /// The static Paint overloads draw a marker into any rectangle using a temporary
    /// InsertionPoint; this one uses the shared appearance.
    /// </summary>
    public static void Paint(Graphics g, Rectangle rectangle) {
      InsertionPoint point = new InsertionPoint();
      point.ArrowFillColor = TargetPicker.FillColor;
      point.ArrowFillOpacity = TargetPicker.FillOpacity;
      point.ArrowLineColor = TargetPicker.LineColor;
      point.LineColor = TargetPicker.LineColor;
      point.Paint(g, rectangle);
    }
    /// <summary>
    /// Leaves fill opacity at the InsertionPoint default, unlike the other overloads.
    /// </summary>
    public static void Paint(Graphics g, Rectangle rectangle, Color lineColor, Color fillColor) {
      InsertionPoint point = new InsertionPoint();
      point.ArrowFillColor = fillColor;
      point.ArrowLineColor = lineColor;
      point.LineColor = lineColor;
      point.Paint(g, rectangle);
    }
    public static void Paint(Graphics g, Rectangle rectangle, Color lineColor, Color fillColor, int fillOpacity) {
      InsertionPoint point = new InsertionPoint();
      point.ArrowFillColor = fillColor;
      point.ArrowFillOpacity = fillOpacity;
      point.ArrowLineColor = lineColor;
      point.LineColor = lineColor;
      point.Paint(g, rectangle);
    }
    public static void Paint(Graphics g, Rectangle rectangle, TargetPickerAppearance appearance) {
      InsertionPoint point = new InsertionPoint();
      point.ArrowFillColor = appearance.FillColor;
      point.ArrowFillOpacity = appearance.FillOpacity;
      point.ArrowLineColor = appearance.LineColor;
      point.LineColor = appearance.LineColor;
      point.Paint(g, rectangle);
    }

    #endregion
    #region Protectedx Methods
    protected virtual void OnTargetSelected(TargetPickerLocation location) {
      OnTargetSelected(location, null);
    }
    /// <summary>
    /// Reuses one event-args object: values are set, handlers run, then the values are cleared, so
    /// handlers must not keep the args after the call.
    /// </summary>
    protected virtual void OnTargetSelected(TargetPickerLocation location, object state) {
      if (this.TargetSelected != null) {
        if (_TargetSelectedArgs == null)
          _TargetSelectedArgs = new TargetSelectedEventArgs();
        _TargetSelectedArgs.SetValues(location, state);
        TargetSelected(this, _TargetSelectedArgs);
        _TargetSelectedArgs.ClearValues();
      }
    }
    /// <summary>
    /// Activates the initial document and restores its position, only when a start position was
    /// recorded, before raising Canceled.
    /// </summary>
    protected virtual void OnCanceled() {
      if (_InitialViewPosition != null) {
        SolriNex.File.Activate(_InitialViewPosition.FullDocName);
        _InitialViewPosition.Restore();
      }
      if (this.Canceled != null) {
        EventArgs ea = new EventArgs();
        Canceled(this, ea);
      }
    }
    protected virtual void OnLocationChanged() {
      if (this.LocationChanged != null) {
        LocationChanged(this, this.Location);
      }
    }
    #endregion
    #region Events

    private TargetSelectedEventArgs _TargetSelectedArgs;

    [
    Category("SolriNex"),
    Description("Occurs when a target location is selected (e.g., by pressing Enter).")]
    public event TargetSelectedEventHandler TargetSelected;
    [
    Category("SolriNex"),
    Description("Occurs when the target picker is canceled (e.g., by pressing Esc).")]
    public event EventHandler Canceled;
    [
    Category("SolriNex"),
    Description("Occurs whenever the target picker location is moved.")]
    public event LocationChangedEventHandler LocationChanged;
    #endregion
    #region Private fields

    /// <summary>
    /// Caller's opaque state from Start, handed back through TargetSelected.
    /// </summary>
    private object _State;
    #region Code
    private bool _ShowHint;
    private string _Code;
    private BigHint _CodePreviewBigHint;
    private CodePreviewWindow _CodePreviewWindow;
    #endregion
    /// <summary>
    /// True for BeforeTarget and AfterTarget starts; it stops AddPickerAdornment from drawing.
    /// </summary>
    private bool _Silent;
    private bool _AcceptOnAlphaChar;
    private InsertionPoint _InsertionPoint;
    private int _MinimumLength;
    private TargetPickerOptions _Options;
    private BigHint _BigHint;
    private ShortcutsHint _ShortcutsHint;
    private MessageHintBase _MessageHint;
    private RegionExpander _NavigationHelper;
    #region Property_InitialView
    /// <summary>
    /// Recorded by Start when an initial view is known; OnCanceled restores it.
    /// </summary>
    private ViewPosition _InitialViewPosition;
    #endregion
    private bool _CenterLocationAfterSelect;
    #endregion

  }
}
