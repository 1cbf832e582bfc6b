/*
 * Gives EventNexus typed event accessors and On* raisers, all of which go through the shared keyed
 * handler store via AddHandler, RemoveHandler and FireHandler. Accessors for EventKey document and
 * build events call EnsureVSEventGroup before touching the store and pass the group on add, while
 * SolriNexEventKey accessors go straight to the store. Keyboard, text-change and text-expansion
 * raisers disable the editor idle timer while handlers run and resume it in a finally block.
 * OnBeforeTextExpansion sets a ParticipatingInExpansion flag on each matching TextCommand, and
 * OnAfterTextExpansion consumes and clears it, so the two are meant to run as a pair.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Windows.Forms;
using DevExpress.SolriNex.Diagnostics;
using DevExpress.SolriNex.Diagnostics.Events;
using DevExpress.SolriNex.Win32;
using DevExpress.SolriNex.Core.Caching;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.Win32.Interfaces;
using DevExpress.SolriNex.VSCore;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Win32.Native;
using System.Diagnostics.CodeAnalysis;

namespace DevExpress.SolriNex.Core {
	public static partial class EventNexus {
		/// <summary>
		/// Document activation events keyed by SolriNexEventKey need no Visual Studio event group,
		/// unlike the EventKey document events below.
		/// </summary>
		internal static event DocumentEventHandler InternalDocumentActivated {
			add { AddHandler(SolriNexEventKey.InternalDocumentActivated, value); }
			remove { RemoveHandler(SolriNexEventKey.InternalDocumentActivated, value); }
		}
		internal static event DocumentEventHandler InternalDocumentDeactivated {
			add { AddHandler(SolriNexEventKey.InternalDocumentDeactivated, value); }
			remove { RemoveHandler(SolriNexEventKey.InternalDocumentDeactivated, value); }
		}
		internal static event DocumentHandler InternalDocumentClosing {
			add {
				// Group setup runs before the store changes on both add and remove. Only add
				// passes the group to AddHandler; RemoveHandler is given just the key.
				EnsureVSEventGroup(VSEventGroup.Document);
				AddHandler(EventKey.DocumentClosing, VSEventGroup.Document, value);
			}
			remove {
				// Remove also goes through group setup, so removing a handler that was never added
				// still triggers it.
				EnsureVSEventGroup(VSEventGroup.Document);
				RemoveHandler(EventKey.DocumentClosing, value);
			}
		}
		internal static event DocumentHandler InternalDocumentOpened {
			add {
				EnsureVSEventGroup(VSEventGroup.Document);
				AddHandler(EventKey.DocumentOpened, VSEventGroup.Document, value);
			}
			remove {
				EnsureVSEventGroup(VSEventGroup.Document);
				RemoveHandler(EventKey.DocumentOpened, value);
			}
		}
		internal static event DocumentOpeningHandler InternalDocumentOpening {
			add {
				EnsureVSEventGroup(VSEventGroup.Document);
				AddHandler(EventKey.DocumentOpening, VSEventGroup.Document, value);
			}
			remove {
				EnsureVSEventGroup(VSEventGroup.Document);
				RemoveHandler(EventKey.DocumentOpening, value);
			}
		}
		internal static event DocumentHandler InternalDocumentSaved {
			add {
				EnsureVSEventGroup(VSEventGroup.Document);
				AddHandler(EventKey.DocumentSaved, VSEventGroup.Document, value);
			}
			remove {
				EnsureVSEventGroup(VSEventGroup.Document);
				RemoveHandler(EventKey.DocumentSaved, value);
			}
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void OnAfterPreprocessMacro(string fileName, TextDocument textDocument, LanguageElement aLanguageElement) {
			// Reuses AfterParseEventArgs under a separate key, filling only the file name,
			// document and element through the three-argument constructor.
			FireHandler(SolriNexEventKey.AfterPreprocessMacro, new AfterParseEventArgs(fileName, textDocument, aLanguageElement));
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void OnBeforeParse(string fileName, TextDocument textDocument, SourceRange parseRange, LanguageElement parent, LanguageElement nodeBefore, LanguageElement nodeAfter, LanguageElementCollection deletedNodes) {
			// All seven parse values go into the constructor in one step.
			FireHandler(SolriNexEventKey.BeforeParse, new BeforeParseEventArgs(fileName, textDocument, parseRange, parent, nodeBefore, nodeAfter, deletedNodes));
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void OnAfterParse(string fileName, TextDocument textDocument, SourceRange parseRange, LanguageElement parent, LanguageElement nodeBefore, LanguageElement nodeAfter, LanguageElementCollection deletedNodes, LanguageElement parseResult) {
			// Built in two steps: SetValues fills the same fields OnBeforeParse passes to its
			// constructor, then SetParseResult adds the parsed node.
			AfterParseEventArgs ea = new AfterParseEventArgs();
			ea.SetValues(fileName, textDocument, parseRange, parent, nodeBefore, nodeAfter, deletedNodes);
			ea.SetParseResult(parseResult);
			FireHandler(SolriNexEventKey.AfterParse, ea);
		}
		internal static void OnKeyPressed(KeyPressedEventArgs ea) {
			// The idle timer is off while key handlers run. Resuming it in finally keeps a
			// throwing handler from leaving the timer disabled for the rest of the session.
			SolriNex.EditorIdleMonitor.DisableIdleTimer();
			try {
				FireHandler(SolriNexEventKey.KeyPressed, ea);
			}
			finally {
				SolriNex.EditorIdleMonitor.ResumeIdleTimer();
			}
		}
		internal static void OnKeyDown(KeyDownEventArgs ea) {
			// Same timer bracket as OnKeyPressed, for key-down handlers.
			SolriNex.EditorIdleMonitor.DisableIdleTimer();
			try {
				FireHandler(SolriNexEventKey.KeyDown, ea);
			}
			finally {
				SolriNex.EditorIdleMonitor.ResumeIdleTimer();
			}
		}
		internal static void OnKeyUp(KeyUpEventArgs ea) {
			// Same timer bracket, for key-up handlers.
			SolriNex.EditorIdleMonitor.DisableIdleTimer();
			try {
				FireHandler(SolriNexEventKey.KeyUp, ea);
			}
			finally {
				SolriNex.EditorIdleMonitor.ResumeIdleTimer();
			}
		}
		internal static void OnModifierKeyStateChanged(ModifierKeyStateChangedEventArgs ea) {
			// Modifier key changes get the same timer bracket as ordinary key events.
			SolriNex.EditorIdleMonitor.DisableIdleTimer();
			try {
				FireHandler(SolriNexEventKey.ModifierKeyStateChanged, ea);
			}
			finally {
				SolriNex.EditorIdleMonitor.ResumeIdleTimer();
			}
		}
		internal static void OnLockKeyStateChanged(LockKeyStateChangedEventArgs ea) {
			// Lock key changes get the same timer bracket as ordinary key events.
			SolriNex.EditorIdleMonitor.DisableIdleTimer();
			try {
				FireHandler(SolriNexEventKey.LockKeyStateChanged, ea);
			}
			finally {
				SolriNex.EditorIdleMonitor.ResumeIdleTimer();
			}
		}
		/// <summary>
		/// Handlers added here run first inside OnTextChanged, before the TextChanged key is fired.
		/// </summary>
		internal static event TextChangedEventHandler PreTextChanged {
			add { AddHandler(SolriNexEventKey.PreTextChanged, value); }
			remove { RemoveHandler(SolriNexEventKey.PreTextChanged, value); }
		}
		/// <summary>
		/// The only public text-change accessor here; its handlers run last in OnTextChanged, after
		/// _TextChangedFiring has been reset to false.
		/// </summary>
		public static event TextChangedEventHandler PostTextChanged {
			add { AddHandler(SolriNexEventKey.PostTextChanged, value); }
			remove { RemoveHandler(SolriNexEventKey.PostTextChanged, value); }
		}
		internal static void OnDocumentExtensionChanged(DocumentExtensionChangedEventArgs ea) {
			// Plain forwarding with no idle-timer handling.
			FireHandler(SolriNexEventKey.DocumentExtensionChanged, ea);
		}
		internal static void OnDocumentLanguageChanged(DocumentLanguageChangedEventArgs ea) {
			FireHandler(SolriNexEventKey.DocumentLanguageChanged, ea);
		}
		internal static void OnTextChanged(TextChangedEventArgs e) {
			// The cast to object forces a reference comparison, bypassing any == overload on
			// TextDocument. With a null document the method logs and returns before the timer is
			// touched, so none of the three keys fire.
			if ((object)e.TextDocument == null) {
				Log.SendError("EventNexus.OnTextChanged called with a null TextDocument.");
				return;
			}
			SolriNex.EditorIdleMonitor.DisableIdleTimer();
			try {
				// Order is Pre, then TextChanged, then Post. If a Pre handler throws, the later
				// two are skipped, but the outer finally still resumes the timer.
				FireHandler(SolriNexEventKey.PreTextChanged, e);
				// _TextChangedFiring is true only while TextChanged handlers run. The inner
				// finally resets it even on an exception, which then propagates before
				// PostTextChanged fires.
				_TextChangedFiring = true;
				try {
					FireHandler(SolriNexEventKey.TextChanged, e);
				}
				finally {
					_TextChangedFiring = false;
				}
				FireHandler(SolriNexEventKey.PostTextChanged, e);
			}
			finally {
				SolriNex.EditorIdleMonitor.ResumeIdleTimer();
			}
		}
		internal static void OnPreliminaryTextChangeCommit(TextChangeCommitEventArgs e) {
			// Preliminary and final commits share one args type but use separate keys. Each is
			// raised on its own, without the idle-timer bracket used by OnTextChanged.
			FireHandler(SolriNexEventKey.PreliminaryTextChangeCommit, e);
		}
		internal static void OnFinalTextChangeCommit(TextChangeCommitEventArgs e) {
			FireHandler(SolriNexEventKey.FinalTextChangeCommit, e);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void OnOptionsChanged(OptionsChangedEventArgs ea) {
			// Raisers from here through the template undo pair simply forward their arguments, or
			// fire with no arguments.
			FireHandler(SolriNexEventKey.OptionsChanged, ea);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void OnProcessTemplateExpansion(ProcessTemplateExpansionEventArgs ea) {
			FireHandler(SolriNexEventKey.ProcessTemplateExpansion, ea);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void OnBeforeTemplateExpand(BeforeTemplateExpandEventArgs ea) {
			FireHandler(SolriNexEventKey.BeforeTemplateExpand, ea);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void OnAfterTemplateExpand(AfterTemplateExpandEventArgs ea) {
			FireHandler(SolriNexEventKey.AfterTemplateExpand, ea);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void OnTemplateUndoContextOpened() {
			// Opened and closing carry no arguments and are fired by callers around a template's
			// undo context.
			FireHandler(SolriNexEventKey.TemplateUndoContextOpened);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void OnTemplateUndoContextClosing() {
			FireHandler(SolriNexEventKey.TemplateUndoContextClosing);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void OnBeforeTextExpansion(BeforeTextExpansionEventArgs ea) {
			SolriNex.EditorIdleMonitor.DisableIdleTimer();
			try {
				// Only commands not already flagged are tested. A command left flagged by an
				// earlier unmatched Before call is skipped here entirely, including its
				// OnBeforeExpand.
				foreach (TextCommand command in SolriNex.TextCommands) {
					if (!command.ParticipatingInExpansion) {
						// The flag is overwritten on each expansion and the loop stops at the
						// first match. Example: Expansions {"a","b"} with a command matching only
						// "b" gives false, then true, then break. An empty array leaves the flag
						// false.
						for (int i = 0; i < ea.Expansions.Length; i++) {
							string expansion = ea.Expansions[i];
							command.ParticipatingInExpansion = command.ParticipatesInExpansion(expansion);
							if (command.ParticipatingInExpansion) break;
						}
						if (command.ParticipatingInExpansion) {
							command.OnBeforeExpand(ea);
							// Cancellation returns at once. Later commands are never tested,
							// BeforeTextExpansion is not fired, and commands already flagged keep
							// their flag. The finally still resumes the timer.
							if (ea.Cancel) return;
						}
					}
				}
				// General handlers see the args only after every participating command's
				// OnBeforeExpand has run without cancelling.
				FireHandler(SolriNexEventKey.BeforeTextExpansion, ea);
			}
			finally {
				SolriNex.EditorIdleMonitor.ResumeIdleTimer();
			}
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void OnAfterTextExpansion(AfterTextExpansionEventArgs ea) {
			SolriNex.EditorIdleMonitor.DisableIdleTimer();
			// For Basic, VB pretty listing stays suppressed while commands and handlers run. The
			// finally repeats the IsBasic check before restoring it.
			if (SolriNex.Language.IsBasic)
				SolriNex.VSSettings.SuppressVBPrettyListing();
			try {
				// Flagged commands receive OnAfterExpand in TextCommands order.
				foreach (TextCommand command in SolriNex.TextCommands) {
					if (command.ParticipatingInExpansion) {
						try {
							command.OnAfterExpand(ea);
						}
						finally {
							// The flag is cleared even if OnAfterExpand throws. That exception
							// still ends the loop, though, so later commands keep their flags and
							// AfterTextExpansion is not fired.
							command.ParticipatingInExpansion = false;
						}
					}
				}
				FireHandler(SolriNexEventKey.AfterTextExpansion, ea);
			}
			finally {
				if (SolriNex.Language.IsBasic)
					SolriNex.VSSettings.RestoreVBPrettyListing();
				SolriNex.EditorIdleMonitor.ResumeIdleTimer();
			}
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void OnTextExpansionsStarted() { FireHandler(SolriNexEventKey.TextExpansionsStarted); }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void OnTextExpansionsFinished() { FireHandler(SolriNexEventKey.TextExpansionsFinished); }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void OnMarkerCollected(MarkerEventArgs ea) { FireHandler(SolriNexEventKey.MarkerCollected, ea); }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void OnMarkerDropped(MarkerEventArgs ea) { FireHandler(SolriNexEventKey.MarkerDropped, ea); }
		internal static void OnSolriNexStateChanged(SolriNexState oldState, SolriNexState newState, SolriNexStateCause cause) {
			// The args are built here from the old state, new state and cause given by the caller.
			FireHandler(SolriNexEventKey.SolriNexStateChanged, new SolriNexStateChangedEventArgs(oldState, newState, cause));
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void OnParserResumed() { FireHandler(SolriNexEventKey.ParserResumed); }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void OnParserSuspended() { FireHandler(SolriNexEventKey.ParserSuspended); }
		/// <summary>
		/// Activation and deactivation of Visual Studio itself fire with no arguments.
		/// </summary>
		internal static void OnVisualStudioDeactivated() { FireHandler(SolriNexEventKey.VisualStudioDeactivated); }
		internal static void OnVisualStudioActivated() { FireHandler(SolriNexEventKey.VisualStudioActivated); }
		public static void OnVsTextEditPaneCreate(HWND handle) {
			// The raw window handle is passed as the event argument, not wrapped in an args
			// object.
			FireHandler(SolriNexEventKey.VsTextEditPaneCreate, handle);
		}
		public static void OnVsTextEditPaneDestroy(HWND handle) {
			FireHandler(SolriNexEventKey.VsTextEditPaneDestroy, handle);
		}
		/// <summary>
		/// Reference, import, undo and redo raisers forward their args unchanged. Each
		/// executing/executed pair uses two keys and two args types.
		/// </summary>
		internal static void OnReferenceAdded(ReferenceEventArgs args) { FireHandler(SolriNexEventKey.ReferenceAdded, args); }
		internal static void OnReferenceChanged(ReferenceEventArgs args) { FireHandler(SolriNexEventKey.ReferenceChanged, args); }
		internal static void OnReferenceRemoved(ReferenceEventArgs args) { FireHandler(SolriNexEventKey.ReferenceRemoved, args); }
		internal static void OnImportAdded(ImportEventArgs args) { FireHandler(SolriNexEventKey.ImportAdded, args); }
		internal static void OnImportRemoved(ImportEventArgs args) { FireHandler(SolriNexEventKey.ImportRemoved, args); }
		internal static void OnUndoExecuting(UndoExecutingEventArgs args) { FireHandler(SolriNexEventKey.UndoExecuting, args); }
		internal static void OnUndoExecuted(UndoExecutedEventArgs args) { FireHandler(SolriNexEventKey.UndoExecuted, args); }
		internal static void OnRedoExecuting(RedoExecutingEventArgs args) { FireHandler(SolriNexEventKey.RedoExecuting, args); }
		internal static void OnRedoExecuted(RedoExecutedEventArgs args) { FireHandler(SolriNexEventKey.RedoExecuted, args); }
		/// <summary>
		/// Unlike its neighbours, this fires an EventKey entry with the two DTE windows as separate
		/// arguments: the one gaining focus first.
		/// </summary>
		internal static void OnWindowActivated(EnvDTE.Window gotFocus, EnvDTE.Window lostFocus) { FireHandler(EventKey.WindowActivated, gotFocus, lostFocus); }
		/// <summary>
		/// Region expand and collapse forward their args unchanged.
		/// </summary>
		internal static void OnRegionsExpanded(RegionsExpandedEventArgs args) { FireHandler(SolriNexEventKey.RegionsExpanded, args); }
		internal static void OnRegionsCollapsed(RegionsCollapsedEventArgs args) { FireHandler(SolriNexEventKey.RegionsCollapsed, args); }
		internal static void OnLanguageElementActivated(LanguageElementActivatedEventArgs args) { FireHandler(SolriNexEventKey.LanguageElementActivated, args); }
		internal static void OnGetAvailableShortcuts(GetAvailableShortcutsEventArgs args) { FireHandler(SolriNexEventKey.GetAvailableShortcuts, args); }
		internal static void OnPopupMemberMenu(PopupMemberMenuEventArgs args) { FireHandler(SolriNexEventKey.PopupMemberMenu, args); }
		/// <summary>
		/// Linked identifier raisers are public and forward their args. Only Committed uses
		/// LinkedIdentifierCommittedEventArgs; the rest share LinkedIdentifierEventArgs.
		/// </summary>
		public static void OnLinkedIdentifierActivated(LinkedIdentifierEventArgs ea) { FireHandler(SolriNexEventKey.LinkedIdentifierActivated, ea); }
		public static void OnLinkedIdentifierDeactivated(LinkedIdentifierEventArgs ea) { FireHandler(SolriNexEventKey.LinkedIdentifierDeactivated, ea); }
		public static void OnLinkedIdentifierItemActivated(LinkedIdentifierEventArgs ea) { FireHandler(SolriNexEventKey.LinkedIdentifierItemActivated, ea); }
		public static void OnLinkedIdentifierItemDeactivated(LinkedIdentifierEventArgs ea) { FireHandler(SolriNexEventKey.LinkedIdentifierItemDeactivated, ea); }
		public static void OnLinkedIdentifierChanged(LinkedIdentifierEventArgs ea) { FireHandler(SolriNexEventKey.LinkedIdentifierChanged, ea); }
		public static void OnLinkedIdentifierCommitted(LinkedIdentifierCommittedEventArgs ea) { FireHandler(SolriNexEventKey.LinkedIdentifierCommitted, ea); }
		public static void OnLinkedIdentifierDispose(LinkedIdentifierEventArgs ea) { FireHandler(SolriNexEventKey.LinkedIdentifierDispose, ea); }
		/// <summary>
		/// Text field raisers forward TextFieldEventArgs. AllTextFieldsCommitted takes plain
		/// EventArgs because it concerns no single field.
		/// </summary>
		public static void OnTextFieldActivated(TextFieldEventArgs ea) { FireHandler(SolriNexEventKey.TextFieldActivated, ea); }
		public static void OnTextFieldDeactivated(TextFieldEventArgs ea) { FireHandler(SolriNexEventKey.TextFieldDeactivated, ea); }
		public static void OnTextFieldChanged(TextFieldEventArgs ea) { FireHandler(SolriNexEventKey.TextFieldChanged, ea); }
		public static void OnTextFieldCommitted(TextFieldEventArgs ea) { FireHandler(SolriNexEventKey.TextFieldCommitted, ea); }
		public static void OnAllTextFieldsCommitted(EventArgs e) { FireHandler(SolriNexEventKey.AllTextFieldsCommitted, e); }
		public static void OnTextFieldDeleted(TextFieldEventArgs ea) { FireHandler(SolriNexEventKey.TextFieldDeleted, ea); }
		/// <summary>
		/// Configuration and refactoring activation changes are forwarded unchanged.
		/// </summary>
		internal static void OnSolutionConfigurationChanged(SolutionConfigurationChangedEventArgs ea) { FireHandler(SolriNexEventKey.SolutionConfigurationChanged, ea); }
		internal static void OnRefactoringActivated(RefactoringActivationEventArgs ea) { FireHandler(SolriNexEventKey.RefactoringActivated, ea); }
		internal static void OnRefactoringDeactivated(RefactoringActivationEventArgs ea) { FireHandler(SolriNexEventKey.RefactoringDeactivated, ea); }
		internal static void OnMenuShown(IAccessible @object) {
			// A null accessible object drops the notification silently, so menu handlers never see
			// null.
			if (@object == null) return;
			FireHandler(SolriNexEventKey.MenuShown, @object);
		}
		internal static void OnMenuHidden(IAccessible @object) {
			if (@object == null) return;
			FireHandler(SolriNexEventKey.MenuHidden, @object);
		}
		internal static void OnMenuItemFocused(IAccessible parent, IAccessible child) {
			// Both the menu and its item must be non-null, or nothing fires.
			if (parent == null || child == null) return;
			FireHandler(SolriNexEventKey.MenuItemFocused, parent, child);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void OnPreFilterKeyPressedEvent(KeyPressedEventArgs e) {
			// Fired without the idle-timer bracket that OnKeyPressed uses, so the timer keeps
			// running while these handlers run.
			FireHandler(SolriNexEventKey.PreFilterKeyPressedEvent, e);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void OnSmartTagShowing(SmartTagShowingEventArgs e) {
			FireHandler(SolriNexEventKey.SmartTagShowing, e);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void OnSmartTagHiding() {
			FireHandler(SolriNexEventKey.SmartTagHiding);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void OnSmartTagMenuHiding() {
			FireHandler(SolriNexEventKey.SmartTagMenuHiding);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void OnBeforeCheckRefactoringAvailability() {
			// The sender is null and the args are the shared EventArgs.Empty, passed explicitly
			// rather than omitted.
			FireHandler(SolriNexEventKey.BeforeCheckRefactoringAvailability, null, EventArgs.Empty);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void OnAfterCheckRefactoringAvailability() {
			FireHandler(SolriNexEventKey.AfterCheckRefactoringAvailability, null, EventArgs.Empty);
		}
		internal static void OnLanguageOptionsChanged(LanguageOptionsChangedEventArgs ea) {
			// Language option changes and new option pages forward their args unchanged.
			FireHandler(SolriNexEventKey.LanguageOptionsChanged, ea);
		}
		public static void OnSetNewOptionPage(SetNewOptionPageEventArgs ea) {
			FireHandler(SolriNexEventKey.SetNewOptionPage, ea);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void OnSolutionParsed() {
			// Allocates a new EventArgs on each call instead of reusing EventArgs.Empty, but still
			// passes a null sender.
			FireHandler(SolriNexEventKey.SolutionParsed, null, new EventArgs());
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void OnProjectParsed(ProjectElement project) {
			// The parsed project is wrapped in ProjectParsedEventArgs before firing.
			FireHandler(SolriNexEventKey.ProjectParsed, new ProjectParsedEventArgs(project));
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void OnProjectItemAdded(EnvDTE.ProjectItem projectItem) {
			// Project item events use EventKey entries and pass the DTE item itself. Renamed adds
			// the previous name as a second argument.
			FireHandler(EventKey.ProjectItemAdded, projectItem);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void OnProjectItemRemoved(EnvDTE.ProjectItem projectItem) {
			FireHandler(EventKey.ProjectItemRemoved, projectItem);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void OnProjectItemRenamed(EnvDTE.ProjectItem projectItem, string oldName) {
			FireHandler(EventKey.ProjectItemRenamed, projectItem, oldName);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void OnFarCacheChanged() {
			// Far cache changed and in-sync both fire with a null sender and EventArgs.Empty.
			FireHandler(EventKey.FarCacheChanged, null, EventArgs.Empty);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void OnFarCacheInSync() {
			FireHandler(EventKey.FarCacheInSync, null, EventArgs.Empty);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void OnCodeIssuesChecked(object sender, CodeIssuesCheckedEventArgs e) {
			FireHandler(SolriNexEventKey.CodeIssueChecked, sender, e);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void OnChangeChecked(object sender, ChangeCheckedEventArgs e) {
			FireHandler(SolriNexEventKey.ChangeChecked, sender, e);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void OnFileChecked(object sender, CodeIssuesCheckedEventArgs e) {
			FireHandler(SolriNexEventKey.FileChecked, sender, e);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void OnSolutionWideAnalysisStarted() {
			// Started, stopped and done fire with a null sender and EventArgs.Empty.
			FireHandler(SolriNexEventKey.SolutionWideAnalysisStarted, null, EventArgs.Empty);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void OnSolutionWideAnalysisStopped() {
			FireHandler(SolriNexEventKey.SolutionWideAnalysisStopped, null, EventArgs.Empty);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void OnSolutionWideAnalysisDone() {
			FireHandler(SolriNexEventKey.SolutionWideAnalysisDone, null, EventArgs.Empty);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void OnDecorateLanguageElement(object sender, DecorateLanguageElementEventArgs ea) {
			// Decoration raisers use EventKey entries and keep the caller's sender, so handlers
			// can tell which source asked for the decoration.
			FireHandler(EventKey.DecorateLanguageElement, sender, ea);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void OnDecorateCodeIssue(object sender, DecorateCodeIssueEventArgs ea) {
			FireHandler(EventKey.DecorateCodeIssue, sender, ea);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void OnDecorateEditor(object sender, DecorateEditorEventArgs ea){
			FireHandler(EventKey.DecorateEditor, sender, ea);
		}
		internal static void OnModalDialogActivated() {
			// EventArgs.Empty is the only argument here, with no null sender ahead of it, unlike
			// the calls above that pass one.
			FireHandler(EventKey.ModalDialogActivated, EventArgs.Empty);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		internal static void OnModalDialogDeActivated() {
			FireHandler(EventKey.ModalDialogDeActivated, EventArgs.Empty);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		internal static void OnBeforeProjectElementRemove(ProjectElement project) {
			// The project is wrapped in ProjectElementEventHandlerArgs and fired before removal,
			// so handlers still see the element intact.
			FireHandler(EventKey.BeforeProjectElementRemove, new ProjectElementEventHandlerArgs(project));
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void OnBeginShutdown() {
			// Fired under DTEBeginShutdown with no arguments.
			FireHandler(EventKey.DTEBeginShutdown);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void OnFileChanged(string filePath) {
			// The path is wrapped in FileChangedEventArgs; nothing checks it for null or empty
			// here.
			FileChangedEventArgs ea = new FileChangedEventArgs(filePath);
			FireHandler(EventKey.FileChanged, ea);
		}
		/// <summary>
		/// The only public accessor here that uses a Visual Studio group, following the same
		/// setup-then-store pattern as the document events, with the Build group.
		/// </summary>
		public static event BuildEventHandler BuildBegin {
			add {
				EnsureVSEventGroup(VSEventGroup.Build);
				AddHandler(EventKey.BuildBegin, VSEventGroup.Build, value);
			}
			remove {
				EnsureVSEventGroup(VSEventGroup.Build);
				RemoveHandler(EventKey.BuildBegin, value);
			}
		}
		internal static event SimpleEventHandler InternalEditorFontChanged {
			// Font and text-document accessors are keyed by SolriNexEventKey, so they skip group
			// setup like the document activation pair.
			add { AddHandler(SolriNexEventKey.InternalEditorFontChanged, value); }
			remove { RemoveHandler(SolriNexEventKey.InternalEditorFontChanged, value); }
		}
		internal static event TextDocumentEventHandler InternalTextDocumentActivated {
			add { AddHandler(SolriNexEventKey.InternalTextDocumentActivated, value); }
			remove { RemoveHandler(SolriNexEventKey.InternalTextDocumentActivated, value); }
		}
		internal static event TextDocumentEventHandler InternalTextDocumentDeactivated {
			add { AddHandler(SolriNexEventKey.InternalTextDocumentDeactivated, value); }
			remove { RemoveHandler(SolriNexEventKey.InternalTextDocumentDeactivated, value); }
		}
	}
}
