/*
 * Wraps a pluggable smart-tag action. CheckAvailability decides whether it is offered, but only
 * after the language, host-version and GetAdditionalAvailability gates pass. PreparePreview and
 * HidePreview drive previews, along with adornments that are painted in the editor. Execution runs
 * SetUp, Apply and TearDown inside one source update and an optional compound undo unit. The
 * lifecycle events are raised through On* wrappers that log handler exceptions and return
 * TriggerResult.Failure instead of letting them escape. GetAvailabilityCore refills _UIStrings and
 * _SubMenuItems, which the ISmartTagItem members expose to the menu. With a Picker assigned,
 * Execute only starts the run, and the picker's Accepted or Cancelled event finishes it.
 */
#region Using Directives

using System;
using System.Drawing;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Windows.Forms;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;

using DevExpress.ZenmeRix.Platform;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix.TextBuffers;
using DevExpress.Refactor.Core;
using SP = DevExpress.SolriNex.StructuralParser;
using Microsoft.VisualStudio.Shell.Interop;
using DevExpress.ZenmeRix;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Diagnostics.Core;
using Thread = System.Threading.Thread;
using CR = DevExpress.SolriNex.Core;


#endregion

namespace DevExpress.SolriNex.Core {
  public abstract class ContentProvider: RefactoringProviderBase, ISmartTagItem, IComparable {
    public ContentProvider() {
      // Seeds the UI strings from DisplayName and Description as they stand at construction; each
      // availability check overwrites them later.
      InitUIStrings();
    }

    /// <summary>
    /// Suffix appended to the menu and hint captions when EarlyExperience is set, e.g. a caption
    /// "Inline Temp" becomes "Inline Temp (beta)".
    /// </summary>
    const string STR_Beta = " (beta)";

    /// <summary>
    /// A context counts as custom only when it is non-null and is not the shared
    /// SolriNex.SmartTags.Context; only custom contexts get the selection suppression below and are
    /// kept in _CustomContext.
    /// </summary>
    bool IsCustomContext(SmartTagContext context) {
      return context != null && context != SolriNex.SmartTags.Context;
    }

    /// <summary>
    /// For custom contexts, selection detection is switched off around availability checks and
    /// Apply, unless NeedsSelection says the handler relies on the selection.
    /// </summary>
    void SupressSelectionIfNeeded(SmartTagContext context) {
      if (IsCustomContext(context) && !_NeedsSelection) {
        context.SupressSelectionDetecting = true;
      }
    }

    void RestoreSelectionIfNeeded(SmartTagContext context) {
      // Resets the flag to false rather than to its earlier value, so it must always be paired
      // with SupressSelectionIfNeeded on the same context and the same NeedsSelection value.
      if (IsCustomContext(context) && !_NeedsSelection) {
        context.SupressSelectionDetecting = false;
      }
    }

    private void InitUIStrings() {
      _UIStrings = new DevExpress.Refactor.Core.UIStrings(DisplayName, DisplayName, Description);
    }

    /// <summary>
    /// Gives each ISmartTagItem in the list the same smart-tag provider as this item; entries of
    /// other types and a null list are skipped.
    /// </summary>
    private void SetSmartTagProvider(ArrayList subMenuItems) {
      if (subMenuItems == null)
        return;
      int nCount = subMenuItems.Count;
      for (int i = 0; i < nCount; i ++) {
        ISmartTagItem subMenuItem = subMenuItems[i] as ISmartTagItem;
        if (subMenuItem != null)
          subMenuItem.Provider = _SmartTagProvider;
      }
    }

    #region Event trigger handlers

    /// <summary>
    /// Each On* wrapper raises one event: with no handler it returns Success, a handler exception
    /// is logged and turned into Failure, and the exception never reaches the caller.
    /// </summary>
    ContentProvider.TriggerResult OnCheckAvailability(CheckContentAvailabilityEventArgs ea) {
      if (CheckAvailability == null)
        return TriggerResult.Success;

      try {
        CheckAvailability(this, ea);
        return TriggerResult.Success;
      } catch(Exception exception) {
        LogEventTriggerException("CheckAvailability", exception);
        return TriggerResult.Failure;
      }
    }

    ContentProvider.TriggerResult OnSetUp(SetUpContentEventArgs ea) {
      if (SetUp == null)
        return TriggerResult.Success;

      try {
        SetUp(this, ea);
        return TriggerResult.Success;
      } catch(Exception exception) {
        LogEventTriggerException("SetUp", exception);
        return TriggerResult.Failure;
      }
    }

    ContentProvider.TriggerResult OnTearDown(TearDownContentEventArgs ea) {
      if (TearDown == null)
        return TriggerResult.Success;

      try {
        TearDown(this, ea);
        return TriggerResult.Success;
      } catch(Exception exception) {
        LogEventTriggerException("TearDown", exception);
        return TriggerResult.Failure;
      }
    }

    ContentProvider.TriggerResult OnApply(ApplyContentEventArgs ea) {
      if (Apply == null)
        return TriggerResult.Success;

      try {
        // The usage counter is bumped only when an Apply handler exists, and it is bumped before
        // that handler runs, so a run whose handler then throws is still counted.
        SolriNex.Feature.IncreaseQuery(this);
        Apply(this, ea);
        return TriggerResult.Success;
      } catch(Exception exception) {
        LogEventTriggerException("Apply", exception);
        return TriggerResult.Failure;
      }
    }

    ContentProvider.TriggerResult OnCancelled(ContentCancelledEventArgs ea) {
      if (Cancelled == null)
        return TriggerResult.Success;

      try {
        Cancelled(this, ea);
        return TriggerResult.Success;
      } catch(Exception exception) {
        LogEventTriggerException("Cancelled", exception);
        return TriggerResult.Failure;
      }
    }

    ContentProvider.TriggerResult OnPreparePreview(PrepareContentPreviewEventArgs ea) {
      if (PreparePreview == null)
        return TriggerResult.Success;

      try {
        PreparePreview(this, ea);
        // A preview handler may replace the hint caption and text; empty or null values leave the
        // strings from the last availability check in place.
        if(!SolriNex.StrUtil.IsNullOrEmpty(ea.HintCaption))
          _UIStrings.SetHintCaption(ea.HintCaption);
        if(!SolriNex.StrUtil.IsNullOrEmpty(ea.HintText))
          _UIStrings.SetHintText(ea.HintText);
        return TriggerResult.Success;
      } catch(Exception exception) {
        LogEventTriggerException("PreparePreview", exception);
        return TriggerResult.Failure;
      }
    }

    ContentProvider.TriggerResult OnHidePreview(HideContentPreviewEventArgs ea) {
      if (HidePreview == null)
        return TriggerResult.Success;

      try {
        HidePreview(this, ea);
        return TriggerResult.Success;
      } catch(Exception exception) {
        LogEventTriggerException("HidePreview", exception);
        return TriggerResult.Failure;
      }
    }

    ContentProvider.TriggerResult OnGetAvailabilityContextString(GetContentAvailabilityContextStringEventArgs ea) {
      if (GetAvailabilityContextString == null)
        return TriggerResult.Success;

      try {
        GetAvailabilityContextString(this, ea);
        return TriggerResult.Success;
      } catch(Exception exception) {
        LogEventTriggerException("GetAvailabilityContextString", exception);
        return TriggerResult.Failure;
      }
    }
    #endregion

    /// <summary>
    /// Run state shared by availability, preview and execution: _Executing spans BeginExecute to
    /// EndExecute, _CheckingAvailability spans the CheckAvailability call, and _ShowingPreview
    /// spans a show until the next hide.
    /// </summary>
    string _ActionHintText = string.Empty;
    bool _AutoActivate = true;
    bool _NeedsSelection;
    string _CodeIssueMessage;
    /// <summary>
    /// Read by OpenUndoUnit, CommitUndoUnit and DiscardUndoUnit, which do nothing while it is
    /// false; the setter refuses changes during execution so a unit opened at start is always
    /// closed at the end.
    /// </summary>
    bool _AutoUndo;
    PickerBase _Picker;
    bool _ShowingPreview;
    bool _CheckingAvailability;
    bool _UseOldUIProperties;
    bool _Executing;
    bool _Asynchronous;
    ArrayList _SubMenuItems = new ArrayList();
    TransparentBitmap _Image = new TransparentBitmap();
    SimpleViewAdornmentGroup _PreviewAdornments;
    List<PreviewItem> _PreviewItems;
    List<ICodePreviewWindow> _PreviewWindows;
    bool _HandlingEditorForegroundPaint;
    /// <summary>
    /// Holds the compound action only from OpenUndoUnit to CommitUndoUnit or DiscardUndoUnit; it is
    /// non-null only while one is open.
    /// </summary>
    ICompoundAction _UndoUnit;
    SubMenuItem _SelectedSubMenuItem;
    UIStrings _UIStrings;
    /// <summary>
    /// Hint text captured at the end of each availability check; SetSelectedSubMenuItem falls back
    /// to it when the selected item has no hint of its own.
    /// </summary>
    string _OriginalHintText;
    bool _EarlyExperience;
    List<string> _SolvedIssues;
    SmartTagProviderBase _SmartTagProvider;
    SmartTagContext _CustomContext;
    /// <summary>
    /// Availability cached during a SolriNex.Content update so repeated queries in that update skip
    /// CheckAvailability; null means nothing is cached.
    /// </summary>
    RefactoringAvailability? _CheckedAvailability = null;
    static TimeSpan _ContentTimeTolerance = TimeSpan.FromSeconds(0.1);

    #region Utility Functions

    /// <summary>
    /// The adornment helpers do nothing until InitializePreview has created the group during a
    /// preview show.
    /// </summary>
    void AddPreviewAdornment(ITextViewAdornment preview) {
      if (_PreviewAdornments == null)
        return;
      _PreviewAdornments.AddPreview(preview); 
    }

    void ShowPreviewAdornments(TextView view) {
      if (_PreviewAdornments == null)
        return;
      _PreviewAdornments.Add(view); 
    }

    void ClearPreviewAdornments() {
      if (_PreviewAdornments == null)
        return;
      _PreviewAdornments.Clear();
    }

    void HidePreviewWindows() {
      if (_PreviewWindows == null)
        return;
      // Null entries are skipped; the list is then dropped so a second call, from Clear, Dispose
      // or another hide, hides nothing twice.
      foreach(ICodePreviewWindow window in _PreviewWindows)
        if (window != null)
          window.HidePreview();
      _PreviewWindows = null;
    }

    /// <summary>
    /// With AutoActivate false the provider is expected to call Activate and Deactivate itself, so
    /// the internal pair becomes a no-op.
    /// </summary>
    private void InternalActivate() {
      if (_AutoActivate)
        Activate();
    }

    private void InternalDeactivate() {
      if (_AutoActivate)
        Deactivate();
    }

    private void InternalExecute() {
      // A profiling task exists only when content-provider profiling is on; it is ended in the
      // finally block.
      IProfilingTask task = SolriNex.Profiling.NeedProfileContentProviders ? SolriNex.Profiling.Task("Executing: " + DisplayName) : null;
      // The whole SetUp/Apply/TearDown sequence sits inside one BeginUpdate/EndUpdate pair and,
      // with AutoUndo, one compound undo unit; the finally block closes both even on an early
      // return.
      SolriNex.Source.BeginUpdate();

      OpenUndoUnit();
      try {
        // A failed SetUp returns before Apply, but the finally block still commits the undo unit
        // and ends the update.
        if (OnSetUp(new SetUpContentEventArgs()) == TriggerResult.Failure)
          return;
        SupressSelectionIfNeeded(_CustomContext);
        // The Apply outcome is not checked, so TearDown runs after Apply whether or not its
        // handler threw.
        OnApply(GetApplyEventArgs());
        if (OnTearDown(new TearDownContentEventArgs()) == TriggerResult.Failure)
          return;
      }
      finally {
        RestoreSelectionIfNeeded(_CustomContext);
        // The custom context is consumed by this run; clearing it keeps a later run through the
        // shared context from seeing it.
        _CustomContext = null;
        CommitUndoUnit();
        SolriNex.Source.EndUpdate();
        if (task != null)
          SolriNex.Profiling.EndTask(task);
      }
    }

    /// <summary>
    /// Marks the run as executing before anything else so Execute and Cancel can detect re-entry,
    /// and activates the provider before any event fires.
    /// </summary>
    private void BeginExecute() {
      _Executing = true;
      Log.Enter("Executing \"{0}\"", ProviderName);
      InternalActivate();
      // Nested providers return before the picker wiring, so they never wait on a picker.
      if (IsNestedProvider)
        return;
      // With a picker the run becomes asynchronous: Execute returns after this, and
      // Picker_Accepted or Picker_Cancelled completes the run later.
      _Asynchronous = _Picker != null;
      if (_Asynchronous) {
        _Picker.Accepted += new EventHandler(Picker_Accepted);
        _Picker.Cancelled += new EventHandler(Picker_Cancelled);
      }
    }

    private void EndExecute() {
      _CustomContext = null;
      if (_Asynchronous && !IsNestedProvider) {
        // Removing a freshly created delegate works because delegate equality compares target and
        // method, so this undoes the subscriptions made in BeginExecute.
        _Picker.Accepted -= new EventHandler(Picker_Accepted);
        _Picker.Cancelled -= new EventHandler(Picker_Cancelled);
      }
      // Teardown runs in the reverse order of BeginExecute, and _Executing is cleared last so
      // property setters stay locked until deactivation is done.
      InternalDeactivate();
      Log.Exit();
      _Executing = false;
    }

    void OpenUndoUnit() {
      if (!_AutoUndo)
        return;
      // A unit still open means an earlier run did not commit or discard; the old unit is kept and
      // no new one is opened.
      if (_UndoUnit != null) {
        Log.SendErrorWithStackTrace("Attempted to open an undo unit while the previous undo unit was not closed.");
        return;
      }
      ITextBuffer textBuffer = SolriNex.TextBuffers.Active;
      // With no active text buffer no unit is opened, and the edits from Apply are not grouped.
      if (textBuffer == null)
        return;
      // The compound action is named after DisplayName, which is the label the undo entry gets.
      _UndoUnit = textBuffer.NewCompoundAction(DisplayName, true);
    }

    void CommitUndoUnit() {
      if (!_AutoUndo)
        return;
      if (_UndoUnit == null) {
        Log.SendErrorWithStackTrace("Attempted to commit an undo unit that was not opened.");
        return;
      }
      _UndoUnit.Close();
      _UndoUnit = null;
    }

    /// <summary>
    /// Ends the open unit with Abort instead of Close, under the same AutoUndo and open-unit checks
    /// as CommitUndoUnit.
    /// </summary>
    void DiscardUndoUnit() {
      if (!_AutoUndo)
        return;
      if (_UndoUnit == null) {
        Log.SendErrorWithStackTrace("Attempted to discard an undo unit that was not opened.");
        return;
      }
      _UndoUnit.Abort();
      _UndoUnit = null;
    }

    void LogEventTriggerException(string eventName, Exception ex) {
      Log.SendException(string.Format("Exception raised while invoking \"{0}\" event for \"{1}\"", eventName, ProviderName), ex);
    }

    /// <summary>
    /// Completes an asynchronous run once the user accepts the picker: the apply sequence runs only
    /// now, followed by the usual EndExecute cleanup.
    /// </summary>
    void Picker_Accepted(object sender, EventArgs e) {
      InternalExecute();
      EndExecute();
    }

    /// <summary>
    /// Declining the picker skips SetUp, Apply and TearDown entirely and only ends the run.
    /// </summary>
    void Picker_Cancelled(object sender, EventArgs e) {
      EndExecute();
    }
    #endregion

    #region Public Methods
    /// <summary>
    /// Returns the handler's context string, which keys usage history by distinct provider state; a
    /// missing handler, a failing handler or a null Context all yield an empty string.
    /// </summary>
    public string GetContextString() {
      GetContentAvailabilityContextStringEventArgs ea = new GetContentAvailabilityContextStringEventArgs();
      TriggerResult result = OnGetAvailabilityContextString(ea);
      if(result == TriggerResult.Failure)
        return string.Empty;
      string context = ea.Context;
      if (context == null)
        return string.Empty;
      return context;
    }

    /// <summary>
    /// Shows a preview of the solution under the menu rectangle in the text window and other optionally defined locations.
    /// </summary>
    /// <param name="menuRect">The screen rectangle of the smart tag menu.</param>
    public virtual void ShowContentPreview(Rectangle menuRect) {
      ShowRefactoringPreview(menuRect, null);
    }

    /// <summary>
    /// Shows a preview of the solution under the menu rectangle in the text window and other optionally defined locations.
    /// </summary>
    /// <param name="menuRect">The screen rectangle of the smart tag menu.</param>
    /// <param name="context">The context used to perform the refactoring preview.</param>
    public virtual void ShowContentPreview(Rectangle menuRect, SmartTagContext context) {
      ShowRefactoringPreview(menuRect, context);
    }

    /// <summary>
    /// Shows a preview of the solution under the menu rectangle in the text window and other optionally defined locations.
    /// </summary>
    /// <param name="menuRect">The screen rectangle of the smart tag menu.</param>
    /// <param name="previewRectangles">Portions of the text window or other locations. These are used to optionally paint
    /// on in lieu of the solution in the text window. The smart tag system will not paint as translucent overlays over this area.</param>
    /// <param name="hintLegend">A UI element containing an explanation of the visual impact of the translucent overlays offered.</param>
    public virtual void ShowContentPreview(Rectangle menuRect, out Rectangle[] previewRectangles, out HintSurface hintLegend) {
      ShowContentPreview(menuRect, out previewRectangles, out hintLegend, null);
    }

    /// <summary>
    /// Shows a preview of the solution under the menu rectangle in the text window and other optionally defined locations.
    /// </summary>
    /// <param name="menuRect">The screen rectangle of the smart tag menu.</param>
    /// <param name="previewRectangles">Portions of the text window or other locations. These are used to optionally paint
    /// on in lieu of the solution in the text window. The smart tag system will not paint as translucent overlays over this area.</param>
    /// <param name="hintLegend">A UI element containing an explanation of the visual impact of the translucent overlays offered.</param>
    /// <param name="context">The context used to perform the refactoring preview.</param>
    public virtual void ShowContentPreview(Rectangle menuRect, out Rectangle[] previewRectangles, out HintSurface hintLegend, SmartTagContext context) {
      ShowRefactoringPreview(menuRect, out previewRectangles, out hintLegend, context);
    }

    /// <summary>
    /// Shows a preview of the solution under the menu rectangle in the text window and other optionally defined locations.
    /// </summary>
    [Obsolete("Use ShowContentPreview"), EditorBrowsable(EditorBrowsableState.Never), Browsable(false)]
    public override void ShowRefactoringPreview(Rectangle menuRect) {
      ShowRefactoringPreview(menuRect, null);
    }

    /// <summary>
    /// Convenience overload that throws away the rectangles and legend produced by the full preview
    /// routine.
    /// </summary>
    void ShowRefactoringPreview(Rectangle menuRect, SmartTagContext context) {
      Rectangle[] previewRectangles;
      HintSurface hintLegend;
      ShowRefactoringPreview(menuRect, out previewRectangles, out hintLegend, context);
    }

    /// <summary>
    /// Shows a preview of the solution under the menu rectangle in the text window and other optionally defined locations.
    /// </summary>
    /// <param name="menuRect">The screen rectangle of the smart tag menu.</param>
    /// <param name="previewRectangles">Portions of the text window or other locations. These are used to optionally paint
    /// on in lieu of the solution in the text window. The smart tag system will not paint as translucent overlays over this area.</param>
    /// <param name="hintLegend">A UI element containing an explanation of the visual impact of the translucent overlays offered.</param>
    [Obsolete("Use ShowContentPreview"), EditorBrowsable(EditorBrowsableState.Never), Browsable(false)]
    public override void ShowRefactoringPreview(Rectangle menuRect, out Rectangle[] previewRectangles, out HintSurface hintLegend) {
      ShowRefactoringPreview(menuRect, out previewRectangles, out hintLegend, null);
    }

    void ShowRefactoringPreview(Rectangle menuRect, out Rectangle[] previewRectangles, out HintSurface hintLegend, SmartTagContext context) {
      // The out parameters are set before the guard so a call made while a preview is already
      // showing still returns an empty array and a null legend.
      previewRectangles = new Rectangle[] {};
      hintLegend = null;
      if (_ShowingPreview)
        return;
      _ShowingPreview = true;
      PrepareContentPreviewEventArgs lArgs = new PrepareContentPreviewEventArgs(menuRect, _SelectedSubMenuItem, context);
      try {
        // OnPreparePreview swallows handler exceptions, and the finally block still copies results
        // and rebuilds the preview lists, so a failing handler leaves a consistent, possibly
        // empty, preview state.
        OnPreparePreview(lArgs);
      }
      finally {
        previewRectangles = lArgs.PreviewRectangles;
        hintLegend = lArgs.HintLegend;
        // Replaces the preview collections each time with the items and windows the handler added
        // to the event args.
        InitializePreview(lArgs);
      }
      // Subscribes to foreground painting only once and only when there is something to paint; the
      // flag lets HideRefactoringPreview unsubscribe exactly once.
      if (!_HandlingEditorForegroundPaint && _PreviewItems.Count > 0) {
        _HandlingEditorForegroundPaint = true;
        EventNexus.EditorPaintForeground += new EditorPaintEventHandler(EventNexus_EditorPaintForeground);
      }
      ShowPreviewItems(lArgs);
    }

    /// <summary>
    /// Hides a preview of the solution under the menu rectangle in the text window and other optionally defined locations.
    /// </summary>
    /// <param name="menuRect">The screen rectangle of the smart tag menu.</param>
    public virtual void HideContentPreview(Rectangle menuRect) {
      _ShowingPreview = false;
      HideRefactoringPreview(menuRect, null);
    }

    /// <summary>
    /// Hides a preview of the solution under the menu rectangle in the text window and other optionally defined locations.
    /// </summary>
    /// <param name="menuRect">The screen rectangle of the smart tag menu.</param>
    /// <param name="context">The context used to perform the refactoring preview.</param>
    public virtual void HideContentPreview(Rectangle menuRect, SmartTagContext context) {
      _ShowingPreview = false;
      HideRefactoringPreview(menuRect, context);
    }

    /// <summary>
    /// Hides a preview of the solution under the menu rectangle in the text window and other optionally defined locations.
    /// </summary>
    [Obsolete("Use HideContentPreview"), EditorBrowsable(EditorBrowsableState.Never), Browsable(false)]
    public override void HideRefactoringPreview(Rectangle menuRect) {
      _ShowingPreview = false;
      HideRefactoringPreview(menuRect, null);
    }

    /// <summary>
    /// Hides the windows and stops foreground painting before raising HidePreview, then removes
    /// adornments and invalidates the old ranges so the editor repaints without the preview.
    /// </summary>
    internal void HideRefactoringPreview(Rectangle menuRect, SmartTagContext context) {
      _ShowingPreview = false;
      HidePreviewWindows();
      if (_HandlingEditorForegroundPaint) {
        _HandlingEditorForegroundPaint = false;
        EventNexus.EditorPaintForeground -= new EditorPaintEventHandler(EventNexus_EditorPaintForeground);
      }
      HideContentPreviewEventArgs lArgs = new HideContentPreviewEventArgs(menuRect, context);
      OnHidePreview(lArgs);
      HidePreviewItems(lArgs);
    }

    /// <summary>
    /// Creates fresh adornment, item and window collections; earlier ones are not hidden here, so a
    /// hide is expected between two shows.
    /// </summary>
    private void InitializePreview(PrepareContentPreviewEventArgs lArgs) {
      _PreviewAdornments = new SimpleViewAdornmentGroup();
      _PreviewItems = new List<PreviewItem>();
      _PreviewWindows = new List<ICodePreviewWindow>();
      _PreviewItems.AddRange(lArgs.PreviewItems);
      _PreviewWindows.AddRange(lArgs.PreviewWindows);
    }

    /// <summary>
    /// Invalidates each preview range padded by two space widths horizontally and one line height
    /// vertically, e.g. SpaceWidth 7 and LineHeight 16 inflate a 100x16 rectangle to 128x48, so
    /// painting just outside the text is also redrawn; views that are not IGdiTextView are skipped.
    /// </summary>
    void GdiInvalidatePreviews(RefactoringPreviewEventArgs ea) {
      if (_PreviewItems == null || _PreviewItems.Count ==0)
        return;
      TextView view = ea.TextView;
      int hMargin = view.SpaceWidth * 2;
      int vMargin = view.LineHeight;
      foreach(PreviewItem item in _PreviewItems) {
        SourceRange range = item.Range;
        IGdiTextView gdi = view as IGdiTextView;
        if (gdi != null) {
          Rectangle invalidRect = gdi.GetRectangleFromRange(range);
          invalidRect.Inflate(hMargin, vMargin);
          gdi.Invalidate(invalidRect);
        }
      }
    }

    /// <summary>
    /// Runs on every foreground paint while subscribed, asking each preview item for a fresh
    /// painter for this view; an item returning null, or a view that is not IGdiTextView, paints
    /// nothing.
    /// </summary>
    void EventNexus_EditorPaintForeground(EditorPaintEventArgs ea) {
      if (_PreviewItems == null || _PreviewItems.Count == 0)
        return;
      foreach(PreviewItem item in _PreviewItems) {
        IGdiTextView gdiView = ea.TextView as IGdiTextView;
        GdiPathPainter painter = item.CreateGdiPainter(ea.TextView);
        if (painter != null && gdiView != null) {
          painter.Paint(gdiView.Graphics);
        }
      }
    }

    /// <summary>
    /// Adornments are collected first and attached to the view in one step, then the ranges are
    /// invalidated so the GDI-painted parts appear immediately.
    /// </summary>
    void ShowPreviewItems(RefactoringPreviewEventArgs ea) {
      if (_PreviewItems == null || _PreviewItems.Count == 0)
        return;
      TextView view = ea.TextView;
      foreach(PreviewItem item in _PreviewItems) {
        ITextViewAdornment preview = item.CreatePreviewAdornment();
        if (preview != null)
          AddPreviewAdornment(preview);
      }
      ShowPreviewAdornments(view);
      GdiInvalidatePreviews(ea);
    }

    void HidePreviewItems(RefactoringPreviewEventArgs ea) {
      // The ranges are invalidated before the items are cleared because GdiInvalidatePreviews
      // reads _PreviewItems; clearing first would leave stale paint behind.
      ClearPreviewAdornments();
      if (_PreviewItems != null) {
        GdiInvalidatePreviews(ea);
        _PreviewItems.Clear();
      }
    }

    /// <summary>
    /// The cheap gates run first, and any of them failing returns NotAvailable without raising
    /// CheckAvailability; a provider with no CheckAvailability handler is never available.
    /// </summary>
    RefactoringAvailability GetAvailabilityCore(SmartTagContext context) {
      if(!IsVisualStudioSupported())
        return RefactoringAvailability.NotAvailable;

      if(!IsLanguageSupported(SolriNex.Language.Active))
        return RefactoringAvailability.NotAvailable;

      if(CheckAvailability == null)
        return RefactoringAvailability.NotAvailable;

      if(!GetAdditionalAvailability())
        return RefactoringAvailability.NotAvailable;

      // Reset before the event so only a DisplayName or Description change made inside this check
      // turns on the legacy caption path below.
      _UseOldUIProperties = false;
      CheckContentAvailabilityEventArgs ea = new CheckContentAvailabilityEventArgs(DisplayName, DisplayName, Description, context);
      IProfilingTask task = SolriNex.Profiling.NeedProfileContentProviders ? SolriNex.Profiling.Task("Availability Check: " + DisplayName) : null;
      _CheckingAvailability = true;
      try {
        SupressSelectionIfNeeded(context);
        // A throwing handler is recorded as NotAvailable and the return skips the sub-menu and
        // caption refresh, leaving the previous ones in place.
        if (OnCheckAvailability(ea) == TriggerResult.Failure) {
          SetLastAvailability(RefactoringAvailability.NotAvailable);
          return RefactoringAvailability.NotAvailable;
        }
        SetLastAvailability(ea.Availability);
      }
      finally {
        _CheckingAvailability = false;
        RestoreSelectionIfNeeded(context);
        if (task != null)
          SolriNex.Profiling.EndTask(task);
      }

      // Sub-menu items with no provider are bound to this one, and the stored list is replaced
      // wholesale so items from the previous check do not linger.
      SubMenuItem[] subMenuItems = ea.GetSubMenuItems();
      foreach(SubMenuItem subMenuItem in subMenuItems)
        if(subMenuItem.Provider == null)
          subMenuItem.SetProvider(this);
      _SubMenuItems.Clear();
      _SubMenuItems.AddRange(subMenuItems);
      SetSmartTagProvider(_SubMenuItems);

      string standardStatus = _EarlyExperience ? STR_Beta : string.Empty;
      // Legacy path: the handler changed DisplayName or Description during the check, so those
      // drive the captions instead of the event args' MenuCaption, HintCaption and HintText.
      if (_UseOldUIProperties) {
        _UIStrings.SetMenuCaption(DisplayName + standardStatus);
        _UIStrings.SetHintCaption(DisplayName + standardStatus);
        _UIStrings.SetHintText(Description);
      }
      else {
        _UIStrings.SetMenuCaption(ea.MenuCaption + standardStatus);
        _UIStrings.SetHintCaption(ea.HintCaption + standardStatus);
        _UIStrings.SetHintText(ea.HintText);
      }
      // Snapshot taken after the captions are set so deselecting a sub-menu item restores this
      // check's hint rather than an item's hint.
      _OriginalHintText = _UIStrings.HintText;

      return ea.Availability;
    }

    internal void ClearCheckedAvailability() {
      _CheckedAvailability = null;
    }

    /// <summary>
    /// Hides preview windows and clears the showing flag, but leaves adornments and the paint
    /// subscription to HideRefactoringPreview.
    /// </summary>
    internal void Clear() {
      _ShowingPreview = false;
      HidePreviewWindows();
    }
    #endregion

    /// <summary>
    /// Changing Description while CheckAvailability runs still takes effect, but it also logs a
    /// warning and sets _UseOldUIProperties so the caption refresh uses the property values.
    /// </summary>
    protected override void SetDescription(string value) {
      if(_CheckingAvailability) {
        Log.SendWarning("\"{0}\" should not change its Description property in order to change the Refactor hint text. "+
          "Instead, it should use CheckAvailabilityEventArgs.HintText.", ProviderName);
        _UseOldUIProperties = true;
      }
      base.SetDescription(value);
    }

    protected override void SetDisplayName(string value) {
      if(_CheckingAvailability) {
        Log.SendWarning("\"{0}\" should not change its DisplayName property in order to change the Refactor menu text and hint caption. "+
          "Instead, it should use CheckAvailabilityEventArgs.MenuCaption and CheckAvailabilityEventArgs.HintCaption.", ProviderName);
        _UseOldUIProperties = true;
      }
      base.SetDisplayName(value);
    }

    protected internal override string ExtensionCategory { 
      get {
        return "Content";
      } 
    }

    /// <summary>
    /// Extra gate for derived classes, checked after language support and before CheckAvailability
    /// is raised; returning false makes the provider NotAvailable.
    /// </summary>
    protected virtual bool GetAdditionalAvailability() {
      return true;
    }

    /// <summary>
    /// Passes the selected sub-menu item and the custom context, which is null when running under
    /// the shared context, along with the nested flag, to the Apply handler.
    /// </summary>
    protected virtual ApplyContentEventArgs GetApplyEventArgs() {
      return new ApplyContentEventArgs(_SelectedSubMenuItem, _CustomContext) {IsNestedProvider = IsNestedProvider}; 
    }


    #region Overridden Methods

    /// <summary>
    /// Determines whether this provider is available under the current context.
    /// </summary>
    /// <returns>The availability of this provider.</returns>
    public override RefactoringAvailability GetAvailability() {
      return GetAvailability(SolriNex.SmartTags.Context);
    }

    /// <summary>
    /// Determines whether this provider is available under the provided context.
    /// </summary>
    /// <param name="context">The context used to determine availability.</param>
    /// <returns>The availability of this provider.</returns>
    public RefactoringAvailability GetAvailability(SmartTagContext context) {
      // During a content update only the first query computes availability; later queries return
      // the cached value, whatever context they pass, until ClearCheckedAvailability drops it.
      if(SolriNex.Content.IsUpdating && _CheckedAvailability != null)
        return _CheckedAvailability.Value;
      RefactoringAvailability result = GetAvailabilityCore(context);
      if(SolriNex.Content.IsUpdating) {
        // The result is cached only while updating, and the provider registers itself with
        // SolriNex.Content after it is cached.
        _CheckedAvailability = result;
        SolriNex.Content.AddCheckedProvider(this);
      }
      return result;
    }

    /// <summary>
    /// Immediately executes this provider.
    /// </summary>
    /// <param name="context">The context to execute this provider under.</param>
    public void Execute(SmartTagContext context) {
      // A second Execute during a run, including one waiting on a picker, is logged and ignored.
      if (_Executing) {
        Log.SendErrorWithStackTrace("Attempted to execute \"{0}\" while it is already executing.", ProviderName);
        return;
      }
      // Availability is checked again under the given context, and that check raises
      // CheckAvailability unless a cached value is in use, so Apply never runs for an unavailable
      // provider.
      if(GetAvailability(context) == RefactoringAvailability.NotAvailable) {
        Log.SendWarningWithStackTrace("Attempted to execute \"{0}\" but it is not available.", ProviderName);
        return;
      }
      if (IsCustomContext(context))
        _CustomContext = context;
      BeginExecute();
      // Synchronous runs finish here; asynchronous ones stay executing until the picker raises
      // Accepted or Cancelled.
      if (!_Asynchronous) {
        InternalExecute();
        EndExecute();
      }
    }

    /// <summary>
    /// Immediately executes this provider.
    /// </summary>
    public override void Execute() {
      Execute(SolriNex.SmartTags.Context);
    }

    /// <summary>
    /// Cancels a provider that was executed asynchronously (with a picker).
    /// </summary>
    public override void Cancel() {
      if(!_Executing) {
        Log.SendErrorWithStackTrace("Attempted to cancel \"{0}\" but it isn't executing.", ProviderName);
        return;
      }
      // An active picker is cancelled through the picker itself, which leads to Picker_Cancelled
      // and EndExecute; otherwise the run is ended directly. Either way Cancelled is raised
      // afterwards.
      if (_Asynchronous && _Picker.IsActive)
        _Picker.Cancel();
      else
        EndExecute();
      OnCancelled(new ContentCancelledEventArgs());
    }

    /// <summary>
    /// Checks whether a given language is supported by this provider.
    /// </summary>
    /// <param name="languageID">A string identifying the language being checked.</param>
    /// <returns>True if the provider supports the given language; otherwise false.</returns>
    public override bool IsLanguageSupported(string languageID) {
      // Handled starts as true, so with no handler every language is supported and a handler
      // rejects one by setting Handled to false.
      LanguageSupportedEventArgs ea = GetLanguageSupportedArgs(languageID);
      ea.Handled = true;
      if(LanguageSupported != null)
        LanguageSupported(ea);
      return ea.Handled;
    }

    bool IsVisualStudioSupported() {
      // Same default-true scheme as IsLanguageSupported, keyed on the host version; the handler is
      // copied to a local before the null check and the call.
      VisualStudioSupportedEventHandler handler = VisualStudioSupported;
      if(handler == null)
        return true;
      VisualStudioVersion version = SolriNex.VSSettings.VisualStudioVersion;
      VisualStudioSupportedEventArgs ea = new VisualStudioSupportedEventArgs(version);
      ea.Handled = true;
      handler(ea);
      return ea.Handled;
    }

    /// <summary>
    /// Releases the memory used by this provider.
    /// </summary>
    /// <param name="disposing">True if calling from an implemented Dispose method.</param>
    protected override void Dispose(bool disposing) {
      // Managed cleanup only hides preview windows before the base disposal runs.
      if (disposing) {
        _ShowingPreview = false;
        HidePreviewWindows();
      }
      base.Dispose(disposing);
    }
    #endregion

    #region Public Host Only API
    public DevExpress.Refactor.Core.SubMenuItem[] GetSubMenuItems() {
      // Returns a new array, so callers cannot change the stored list through it.
      return (SubMenuItem[])_SubMenuItems.ToArray(typeof(SubMenuItem));
    }
    /// <summary>
    /// Returns the first item whose Name matches exactly, or null when none does.
    /// </summary>
    public DevExpress.Refactor.Core.SubMenuItem GetSubMenuItem(string name) {
      foreach(SubMenuItem item in _SubMenuItems) {
        if (item.Name == name)
          return item;
      }
      return null;
    }
    #endregion

    #region Public Issue Only API
    /// <summary>
    /// Matches against CodeIssueMessage first, then every entry in SolvedIssues, using
    /// string.Compare, which is case-sensitive and culture-aware; a null or empty name is never
    /// solvable.
    /// </summary>
    public bool CanSolveIssue(string issueName) {
      if (string.IsNullOrEmpty(issueName))
        return false;

      if (!string.IsNullOrEmpty(CodeIssueMessage)) {
        if (string.Compare(CodeIssueMessage, issueName) == 0)
          return true;
      }

      foreach (string otherSolvableIssue in SolvedIssues) {
        if (string.Compare(otherSolvableIssue, issueName) == 0)
          return true;
      }
      return false;
    }
    #endregion

    #region Public / Protected Properties

    [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public bool HasSubMenuItems {
      get { return _SubMenuItems.Count > 0; }
    }

    [Category("Feedback")]
    [Description("Gets or sets the text that will be displayed in an ActionHint after this provider is applied.")]
    public string ActionHintText {
      get { return _ActionHintText; }
      // Null is stored as an empty string, so the getter never returns null.
      set {
        if (value == null)
          value = string.Empty;
        if (_ActionHintText == value)
          return;
        _ActionHintText = value;
      }
    }

    [Category("Misc")]
    [Description("Set NeedsSelection to true if this content provider requires a selection to determine availability. This is used by the Code Issue architecture to select the range of the issue before a check is made (through the CheckAvailability event) to see if this content provider can provide a fix to the issue in question.")]
    public bool NeedsSelection {
      get { return _NeedsSelection; }
      set { _NeedsSelection = value; }
    }

    /// <summary>
    /// Indicates whether this provider should be activated and deactivated automatically before and after execution.
    /// </summary>
    [Category("Content")]
    [Description("If true, this provider will be automatically activated while it is executing and deactivated afterwards. If false, the provider needs to call the Activate and Deactivate methods of this ContentProvider at the appropriate times.")]
    public bool AutoActivate {
      get { return _AutoActivate; }
      set {
        if (_Executing) {
          Log.SendErrorWithStackTrace("Cannot change AutoActivate property while provider is executing.");
          return;
        }
        _AutoActivate = value;
      }
    }

    [Category("Content"), Description(
       "If true, an undo unit will automatically be created to collect all text changes made by this provider during the Apply event. " +
       "If false, the provider is responsible to handle the undo stack itself.")]
    public bool AutoUndo {
      get { return _AutoUndo; }
      set {
        if (_Executing) {
          Log.SendErrorWithStackTrace("Cannot change AutoUndo property while provider is executing.");
          return;
        }
        _AutoUndo = value;
      }
    }

    /// <summary>
    /// EXPERIMENTAL
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    [Category("Content"), Description("Assign to a ZenmeRix picker component to get user input before applying this provider.")]
    [Obsolete("Reserved for future use."), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false)]
    public PickerBase Picker {
      get { return _Picker; }
      set {
        // Only an asynchronous run blocks the change, because that run still has handlers attached
        // to the current picker.
        if (_Executing && _Asynchronous) {
          Log.SendErrorWithStackTrace("Cannot change Picker property while provider is executing.");
          return;
        }
        _Picker = value;
      }
    }

    [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public bool EarlyExperience {
      get { return _EarlyExperience; }
      set { _EarlyExperience = value; }
    }

    [Category("Misc")]
    [Description("Set a unique string that connects this content provider to a particular code issue. This string should also be passed to the ea.AddIssue() method, called from the IssueProvider’s CheckCodeIssues event.")]
    public string CodeIssueMessage {
      get { return _CodeIssueMessage; }
      set { _CodeIssueMessage = value; }
    }

    [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public List<string> SolvedIssues {
      // Created on first access, so callers and CanSolveIssue never see null.
      get {
        if(_SolvedIssues == null) {
          _SolvedIssues = new List<string>();
        }
        return _SolvedIssues;
      }
    }

    /// <summary>
    /// INTERNAL USE ONLY - DO NOT USE
    /// </summary>
    [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public DevExpress.Refactor.Core.UIStrings UIStrings {
      get { return _UIStrings; }
    }
    [Browsable(false)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public SmartTagProviderBase SmartTagProvider {
      get { return _SmartTagProvider; }
      set { _SmartTagProvider = value; }
    }

    [Description("Sets the bitmap image for this this smart tag item. Images are optional, but can be useful for displaying in the context menu."), Category("Feedback")]
    public Bitmap Image {
      get { return _Image.Bitmap; }
      set { _Image.Bitmap = value; } 
    }

    [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public Color ImageBackColor {
      get { return _Image.TransparentColor; }
      set { _Image.TransparentColor = value; }
    }

    [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public TransparentBitmap TransparentBitmap {
      get { return _Image; }
    }
    #endregion

    #region Public / Protected Events

    #region Content Provider Common Events
    [Category("Content"), Description("Occurs immediately before the Apply event is fired. Handle this optional event to perform any necessary setup before the provider is applied.")]
    public event SetUpRefactoringEventHandler SetUp;

    [Category("Content"), Description("Occurs immediately after the Apply event is fired. Handle this optional event to perform any necessary clean up after the provider is applied.")]
    public event TearDownRefactoringEventHandler TearDown;

    [Category("Content"), Description("Occurs when the provider needs to be applied. Handle this event to apply this provider to the currently existing code in the active TextDocument. NOTE: This event will never fire if the provider is not available so code that checks for provider availability is not necessary in a handler for this event.")]
    public event ApplyRefactoringEventHandler Apply;

    [Category("Content"), Description("Occurs when this provider should be canceled. Implement code that will cancel this provider inside a handler for this event.")]
    public event RefactoringCancelledEventHandler Cancelled;
    #endregion

    #region Content Provider Appearance Events
    [Category("Content"), Description("Occurs when the availability of this provider in the current context is being tested. Handle this event to indicate what conditions this provider is available or recommended under.")]
    public event CheckAvailabilityEventHandler CheckAvailability;

    [Category("Previews"), Description("Occurs when the user highlights this provider inside the Refactor menu. Handle this optional event to display any additional visual information that can preview the impact of this provider. If you handle this event, you should clean up your preview in a HidePreview event handler.")]
    public event PrepareRefactoringPreviewEventHandler PreparePreview;

    [Category("Previews"), Description(
       "Occurs when a menu item inside the Refactor menu is no longer highlighted. This can happen when the user selects " +
       "a different provider, when the user executes the selected provider, or when the Refactor menu closes. If you display " +
       "visual information in the ShowPreview event, you should also handle this event to clean up the preview.")]
    public event HideRefactoringPreviewEventHandler HidePreview;
    #endregion

    #region Content Provider Advanced Events
    [Category("Content"), Description(
       "Occurs before the smart tag manager determines command order based on historic usage. If your provider has distinct states that you would like separate entries for, "+
       "handle this event and assign a unique string to  the Context property of the event args that represents the distinct state. For example, the Inline Temp provider handles "+
       "this event and sets the Context property to \"1\" when only one instance of the temporary variable exists.")]
    public event GetAvailabilityContextStringEventHandler GetAvailabilityContextString;
    #endregion

    #region Content Provider Language / VS Support Events
    [Category("Content"), Description(
       "Handle this optional event if you want to restrict your provider to one or more programming languages. If you do not handle this event, your provider will be " +
       "available in all programming languages.")]
    public event LanguageSupportedEventHandler LanguageSupported;

    [Category("Content"), Description(
       "Handle this optional event if you want to restrict your provider to one or more Visual Studio versions. If you do not handle this event, your provider will be " +
       "available in any Visual Studio version.")]
    public event VisualStudioSupportedEventHandler VisualStudioSupported;
    #endregion
    #endregion

    #region IMenuItem Members
    ISmartTagItem[] ISmartTagItem.GetSubMenuItems() {
      return (ISmartTagItem[])GetSubMenuItems();
    }
    ISmartTagItem ISmartTagItem.GetSubMenuItem(string name) {
      return GetSubMenuItem(name);
    }

    /// <summary>
    /// Anything that is not a SubMenuItem, including null, clears the selection and restores the
    /// original hint text.
    /// </summary>
    void ISmartTagItem.SelectMenuItem(ISmartTagItem item) {
      SubMenuItem newItem = item as SubMenuItem;
      if (newItem != null)
        SetSelectedSubMenuItem(newItem);
      else
        SetSelectedSubMenuItem(null);
    }
    void ISmartTagItem.Execute() {
      Execute();
    }
    string ISmartTagItem.GetContextString() {
      return GetContextString();
    }
    void ISmartTagItem.ShowPreview(Rectangle rectangle) {
      ShowContentPreview(rectangle);
    }
    void ISmartTagItem.ShowPreview(Rectangle rectangle, out Rectangle[] rectangles, out HintSurface legend) {
      ShowContentPreview(rectangle, out rectangles, out legend);
    }
    void ISmartTagItem.HidePreview(Rectangle rectangle) {
      HideContentPreview(rectangle);
    }

    string ISmartTagItem.Name {
      get { return Name; }
    }
    string ISmartTagItem.Caption {
      get { return UIStrings.MenuCaption; }
    }
    string ISmartTagItem.HintCaption {
      get { return UIStrings.HintCaption; }
    }
    string ISmartTagItem.HintText {
      get { return UIStrings.HintText; }
    }
    bool ISmartTagItem.HasSubMenuItems {
      get { return HasSubMenuItems; }
    }
    SmartTagItemType ISmartTagItem.ItemType {
      get { return SmartTagItemType.Default; }
    }
    SmartTagProviderBase ISmartTagItem.Provider {
      get { return _SmartTagProvider; }
      set { _SmartTagProvider = value; }
    }
    #endregion

    /// <summary>
    /// Stores the selection that GetApplyEventArgs and the preview args will forward; a selected
    /// item with a non-empty hint replaces the hint text, and otherwise the hint from the last
    /// availability check comes back.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public void SetSelectedSubMenuItem(SubMenuItem selectedSubMenuItem) {
      _SelectedSubMenuItem = selectedSubMenuItem;
      if (selectedSubMenuItem != null) {
        string hintText = selectedSubMenuItem.HintText;
        if (!SolriNex.StrUtil.IsNullOrEmpty(hintText)) {
          UIStrings.SetHintText(hintText);
          return;
        }
      }
      UIStrings.SetHintText(_OriginalHintText);
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public SubMenuItem GetSelectedSubMenuItem() {
      return _SelectedSubMenuItem;
    }

    /// <summary>
    /// Outcome of an On* event wrapper: Failure only when a handler threw.
    /// </summary>
    enum TriggerResult {
      Success,
      Failure,
    }

    #region IComparable Members
    /// <summary>
    /// Orders providers by ProviderName with string.Compare, taking the other object's name as the
    /// first argument; null or any object that is not a RefactoringProviderBase throws
    /// ArgumentException.
    /// </summary>
    int IComparable.CompareTo(object obj) {
      if(obj is RefactoringProviderBase)
        return(string.Compare(((RefactoringProviderBase)obj).ProviderName, ProviderName));
      else
        throw new ArgumentException(string.Format("IComparable.CompareTo in ContentProvider.cs -- obj must be of type, \"{0}\"", typeof(RefactoringProviderBase).FullName), "obj");
    }
    #endregion
  }
}
