/*
 * Watches editor activity and turns it into caret-moved, selection-changed and window-activated
 * notifications. The handlers for commands, typing, mouse-up, idle, text changes, expansions, undo
 * and redo all call CheckNavigation with a reason. CheckNavigation reads the active view's caret,
 * the active window and the selection, and compares each with the last value it recorded. It
 * raises an event through EventNexus only when a value differs, then stores the new value. The
 * editor handlers are attached only after ZenmeRixLoaded fires, and nested Disable/Enable calls
 * suspend the checks.
 */
using System;
using EnvDTE;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.Diagnostics.Events;

namespace DevExpress.SolriNex.Core
{
    internal sealed class NavigationMonitor : Monitor
    {
        /// <summary>
        /// Last caret position reported through CaretMoved. It is null before the first check and
        /// after its document closes, so the next move is reported with a null old position.
        /// </summary>
        private CaretPosition   _CurrentPos;
        /// <summary>
        /// Last window reported or activated. CheckNavigation raises WindowActivated only when the
        /// active window differs from this one.
        /// </summary>
        private Window          _CurrentWindow;
        private string[]        _Commands;
        /// <summary>
        /// Last selection range reported through SelectionChanged. It serves as the old range of
        /// the next change.
        /// </summary>
        private SourceRange     _Selection;
        /// <summary>
        /// One args object is reused for every CaretMoved raise instead of being allocated per
        /// event.
        /// </summary>
        private CaretMovedEventArgs      _CaretMovedArgs;
        private SelectionChangedEventArgs _SelectionChangedArgs;
        #region Initialize
        protected internal override void InitializeMonitor(InitializeCause cause)
        {
            _CurrentPos     = null;
            _CurrentWindow  = null;
            _CaretMovedArgs = new CaretMovedEventArgs();
            _SelectionChangedArgs = new SelectionChangedEventArgs();

            // Array.BinarySearch in ehCommandExecuted needs this list kept in ascending order. A
            // name inserted out of place can make lookups miss, and then that command no longer
            // triggers a check.
            _Commands = new string[]
            {
                "Edit.CharLeft",                "Edit.CharLeftExtend",          "Edit.CharLeftExtendColumn",    "Edit.CharRight",
                "Edit.CharRightExtend",         "Edit.CharRightExtendColumn",   
                "Edit.DocumentEnd",             "Edit.DocumentEndExtend",       "Edit.DocumentStart",           "Edit.DocumentStartExtend", 
                "Edit.Find",                    "Edit.FindNext",                "Edit.LineDown",                "Edit.LineDownExtend",          
                "Edit.LineDownExtendColumn",    "Edit.LineEnd",                 "Edit.LineEndExtend",           "Edit.LineEndExtendColumn", 
                "Edit.LineStart",               "Edit.LineStartExtend",         "Edit.LineStartExtendColumn",   "Edit.LineUp",                  
                "Edit.LineUpExtend",            "Edit.LineUpExtendColumn",      "Edit.PageDown",                "Edit.PageDownExtend", 
                "Edit.PageUp",                  "Edit.PageUpExtend",            "Edit.ViewBottom",              "Edit.ViewBottomExtend", 
                "Edit.ViewTop",                 "Edit.ViewTopExtend",           "Edit.WordNext",                "Edit.WordNextExtend",          
                "Edit.WordNextExtendColumn",    "Edit.WordPrevious",            "Edit.WordPreviousExtend",      "Edit.WordPreviousExtendColumn"          
            };
            // Only ZenmeRixLoaded is hooked here; the editor handlers are attached once the core has
            // loaded, in ehZenmeRixLoaded.
            EventNexus.ZenmeRixLoaded += new ZenmeRixLoadedEventHandler(ehZenmeRixLoaded);  
            #region Logging
            Log.SendMsg("Navigation monitor initialized.");
            #endregion
        }
        /// <summary>
        /// Detaching handlers that were never attached is harmless, so this also works when
        /// ZenmeRixLoaded never fired.
        /// </summary>
        protected internal override void FinalizeMonitor(FinalizeCause cause)
        {
            EventNexus.ZenmeRixLoaded  -= new ZenmeRixLoadedEventHandler(ehZenmeRixLoaded);
            EventNexus.CommandExecuted -= new CommandExecutedEventHandler(ehCommandExecuted);
            EventNexus.DocumentClosing -= new DocumentEventHandler(ehDocumentClosing);
            EventNexus.WindowActivated -= new WindowActivatedHandler(ehWindowActivated);
            EventNexus.EditorCharacterTyped-= new EditorCharacterTypedEventHandler(ehEditorCharacterTyped);
            EventNexus.EditorMouseUp    -= new EditorMouseEventHandler(ehEditorMouseUp);
            EventNexus.EditorIdle       -= new EditorIdleEventHandler(ehEditorIdle);
            EventNexus.PostTextChanged  -= new TextChangedEventHandler(ehPostTextChanged);
            EventNexus.TextExpansionsFinished -= new DefaultHandler(ehTextExpansionsFinished);
            EventNexus.RedoExecuted     -= new RedoExecutedEventHandler(ehRedoExecuted);
            EventNexus.UndoExecuted     -= new UndoExecutedEventHandler(ehUndoExecuted);   
            _CaretMovedArgs             = null;
            _SelectionChangedArgs       = null;
            _Commands                   = null;
            _CurrentPos                 = null;
            _CurrentWindow              = null;

            Log.SendMsg("Navigation monitor finalized.");
        }
        protected internal override string Name
        {
            get { return "NavigationMonitor"; }
        }
        #endregion
        #region Events
        private void ehCommandExecuted(CommandExecutedEventArgs ea)
        {
            string name = ea.CommandName;
            if (name == string.Empty)
                return;

            // A negative result means the command is not a navigation command, so no check is
            // made.
            if (Array.BinarySearch(_Commands, name) < 0)
                return;

            CheckNavigation(CaretMovedReason.KeyboardNavigation);
        }
        private void ehTextExpansionsFinished()
        {
            // Runs once after all expansions finish. ehPostTextChanged ignores the text changes
            // made while expanding.
            CheckNavigation(CaretMovedReason.TextChange);
        }
        #endregion
        private void ehZenmeRixLoaded(ZenmeRixLoadedEventArgs ea)
        {
            // Unhooks itself first so the editor handlers are attached only once even if
            // ZenmeRixLoaded fires again.
            EventNexus.ZenmeRixLoaded         -= new ZenmeRixLoadedEventHandler(ehZenmeRixLoaded); 
            EventNexus.CommandExecuted      += new CommandExecutedEventHandler(ehCommandExecuted);
            EventNexus.DocumentClosing      += new DocumentEventHandler(ehDocumentClosing);
            EventNexus.WindowActivated      += new WindowActivatedHandler(ehWindowActivated);
            EventNexus.EditorCharacterTyped += new EditorCharacterTypedEventHandler(ehEditorCharacterTyped);
            EventNexus.EditorMouseUp        += new EditorMouseEventHandler(ehEditorMouseUp);
            EventNexus.EditorIdle           += new EditorIdleEventHandler(ehEditorIdle);
            EventNexus.PostTextChanged      += new TextChangedEventHandler(ehPostTextChanged);
            EventNexus.TextExpansionsFinished += new DefaultHandler(ehTextExpansionsFinished);
            EventNexus.RedoExecuted         += new RedoExecutedEventHandler(ehRedoExecuted);
            EventNexus.UndoExecuted         += new UndoExecutedEventHandler(ehUndoExecuted);   
        }

        private void ehDocumentClosing(DocumentEventArgs e)
        {
            if (_CurrentPos != null)
            {
                if (_CurrentPos.TextView != null)
                {
                    // Clears the caret only when it belongs to the closing document or its view is
                    // already disposed. If TextView is null, the old position is kept.
                    if (ReferenceEquals(_CurrentPos.TextDocument, e.Document) || _CurrentPos.TextView.IsDisposed)
                        _CurrentPos = null;
                }
            }
            // Always cleared, so the next check reports the active window again, with a null
            // lost-focus window.
            _CurrentWindow = null;
        }
        private void ehEditorCharacterTyped(EditorCharacterTypedEventArgs ea)
        {
            CheckNavigation(CaretMovedReason.TextChange);
        }
        private void ehEditorIdle(EditorIdleEventArgs ea)
        {
            // Idle gives a catch-all check for caret moves that no other handler saw, reported
            // with an Unknown reason.
            CheckNavigation(CaretMovedReason.Unknown);
        }
        private void ehEditorMouseUp(EditorMouseEventArgs ea)
        {
            CheckNavigation(CaretMovedReason.MouseClick);   
        }
        private void ehPostTextChanged(TextChangedEventArgs ea)
        {
            // Changes made during expansion, undo or redo are skipped here. The
            // TextExpansionsFinished, UndoExecuted and RedoExecuted handlers each run one check
            // when that operation completes.
            if (SolriNex.TextExpansions.IsExpanding || SolriNex.UndoStack.IsUndoing || SolriNex.UndoStack.IsRedoing)
                return;
            // In XAML, only edits whose inserted or deleted range contains the last known caret
            // trigger a check; with no caret recorded, every edit triggers a check.
            if (SolriNex.Language.IsXAML && _CurrentPos != null)
            {
                SourceRange sr = ea.Insertion;
                // _CurrentPos is known to be non-null here.
                if (!sr.Contains(_CurrentPos.SourcePoint))
                    if (!ea.Deletion.Contains(_CurrentPos.SourcePoint))
                        return;
            }
            CheckNavigation(CaretMovedReason.TextChange);
        }
        private void ehRedoExecuted(RedoExecutedEventArgs e)
        {
            CheckNavigation(CaretMovedReason.TextChange);
        }
        private void ehUndoExecuted(UndoExecutedEventArgs e)
        {
            CheckNavigation(CaretMovedReason.TextChange);
        }
        private void ehWindowActivated(Window gotFocusWindow, Window lostFocusWindow)
        {
            // Records the window without raising anything, so CheckNavigation does not report the
            // same activation a second time.
            _CurrentWindow = gotFocusWindow;
        }
        #region Implementation
        private void CheckNavigation(CaretMovedReason reason)
        {
			// While Disable has been called more often than Enable, no state is read or updated.
			// Moves made in that time are picked up by the check that Enable runs.
			if (m_DisableCount > 0)
				return;
			
            TextView view = SolriNex.TextViews.Active;
            if (view == null)
                return;
            
			// Skips while the view reports an open view change, leaving the stored state untouched
			// for a later check.
			if (view.ViewChangeOpen)
                return;

            CaretPosition pos = CaretPosition.GetCurrentPosition(view);

            Window window = SolriNex.Windows.Active;

            // Window tracking runs before the null-caret return below, so a window switch is
            // reported even when no caret position is available.
            if ((window != null) && (window != _CurrentWindow))
            {
                FireWindowActivatedEvent(window, _CurrentWindow);
                _CurrentWindow = window;
            }

            if (pos == null)
                return;

            // On the first check _CurrentPos is null, so any non-null position raises CaretMoved
            // with a null old position.
            if (_CurrentPos != pos)
            {
                FireCaretMovedEvent(_CurrentPos, pos, reason);
                _CurrentPos = pos;
            }

            SourceRange range = pos.TextView.Selection.LogicalRange;
            if (_Selection != range)
            {
                // The cast keeps the numeric value of the caret reason, so the reason reported
                // depends on the two enums having matching values.
                FireSelectionChangedEvent(pos.TextView, _Selection, range, pos.TextView.Selection.AnchorIsAtStart, (SelectionChangedReason)reason);
                _Selection = range;
            }
        }
        private void FireWindowActivatedEvent(Window gotFocus, Window lostFocus)
        {
            // The window event is raised only when the settings report VS2010 or later.
            // _CurrentWindow is still updated on older versions.
            if (SolriNex.VSSettings.VersionAtLeast(VisualStudioVersion.VS2010))
                EventNexus.OnWindowActivated(gotFocus, lostFocus);
        }
        private void FireCaretMovedEvent(CaretPosition oldPos, CaretPosition newPos, CaretMovedReason reason)
        {
            _CaretMovedArgs.SetValues(oldPos, newPos, reason);
            EventNexus.OnCaretMoved(_CaretMovedArgs);
            // Values are cleared right after the raise because the object is reused. Handlers must
            // not keep the args object after the call.
            _CaretMovedArgs.ClearValues();
        }
        private void FireSelectionChangedEvent(TextView view, SourceRange oldSelection, SourceRange newSelection, bool anchorIsAtStart, SelectionChangedReason reason)
        {
            _SelectionChangedArgs.SetValues(view, oldSelection, newSelection, anchorIsAtStart, reason);
            EventNexus.OnSelectionChanged(_SelectionChangedArgs);
            _SelectionChangedArgs.ClearValues();
        }
		#endregion

		/// <summary>
		/// Nesting depth of Disable calls. For example, two Disables followed by one Enable leave
		/// it at 1, and checks stay suppressed until the second Enable.
		/// </summary>
		int m_DisableCount;
		public void Enable()
		{
			if (m_DisableCount == 0)
			{
				// An Enable with no matching Disable is logged and ignored, so the counter never
				// goes below zero.
				Log.SendWarningWithStackTrace("Unbalanced calls to NavigationMonitor.Disable()/Enable().");
				return;
			}
			m_DisableCount--;
			// Only the Enable that brings the count back to zero runs a check. It reports, once
			// and with an Unknown reason, any change made while suspended.
			if (m_DisableCount == 0)
				CheckNavigation(CaretMovedReason.Unknown);
		}
		public void Disable()
		{
			m_DisableCount++;
		}
		public void CheckNavigation()
		{
			CheckNavigation(CaretMovedReason.Unknown);
		}
	}
}
