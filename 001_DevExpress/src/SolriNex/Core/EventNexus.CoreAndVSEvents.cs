namespace DevExpress.SolriNex.Core {
	using System;

	using DevExpress.SolriNex.Win32;
	using EnvDTE;


	/// <summary>
	/// Gives you access to a multitude of SolriNex and Visual Studio events.
	/// Subscribe with EventNexus.EventName += new HandlerType(method);
	/// </summary>
	public static partial class EventNexus {
#region Core Events
		/// <summary>
		/// Event storage is keyed rather than held in a backing delegate field. Add and remove
		/// forward the handler to AddHandler and RemoveHandler under a SolriNexEventKey. No IDE
		/// event group is ensured here, so subscribing to this and the other core events hooks up
		/// nothing on the IDE side.
		/// </summary>
		public static event VsTextEditPaneHandler VsTextEditPaneCreate {
			add { AddHandler(SolriNexEventKey.VsTextEditPaneCreate, value); }
			remove { RemoveHandler(SolriNexEventKey.VsTextEditPaneCreate, value); }
		}

		/// <summary>
		/// Destroy has a separate key from VsTextEditPaneBeforeDestroy. Handlers attached to one
		/// are never called for the other.
		/// </summary>
		public static event VsTextEditPaneHandler VsTextEditPaneDestroy {
			add { AddHandler(SolriNexEventKey.VsTextEditPaneDestroy, value); }
			remove { RemoveHandler(SolriNexEventKey.VsTextEditPaneDestroy, value); }
		}

		/// <summary>
		/// This raiser is public, while the VsTextEditPaneBeforeDestroy event below is internal.
		/// Any caller can fire the event, but only code in this assembly can subscribe to it. The
		/// pane handle is passed straight through as the event argument.
		/// </summary>
		public static void OnVsTextEditPaneBeforeDestroy(HWND handle) {
			FireHandler(SolriNexEventKey.VsTextEditPaneBeforeDestroy, handle);
		}

		/// <summary>
		/// Internal, so extensions outside this assembly cannot attach handlers. It shares its key
		/// with OnVsTextEditPaneBeforeDestroy, which is what fires these handlers.
		/// </summary>
		internal static event VsTextEditPaneHandler VsTextEditPaneBeforeDestroy {
			add { AddHandler(SolriNexEventKey.VsTextEditPaneBeforeDestroy, value); }
			remove { RemoveHandler(SolriNexEventKey.VsTextEditPaneBeforeDestroy, value); }
		}

		/// <summary>
		/// Fires when a reference is added to a project
		/// </summary>
		public static event ReferenceEventHandler ReferenceAdded {
			// The three reference events share the ReferenceEventHandler type but use distinct
			// keys. A handler must be attached to each event it should hear.
			add { AddHandler(SolriNexEventKey.ReferenceAdded, value); }
			remove { RemoveHandler(SolriNexEventKey.ReferenceAdded, value); }
		}

		/// <summary>
		/// Fires when a reference is changed in a project
		/// </summary>
		public static event ReferenceEventHandler ReferenceChanged {
			add { AddHandler(SolriNexEventKey.ReferenceChanged, value); }
			remove { RemoveHandler(SolriNexEventKey.ReferenceChanged, value); }
		}

		/// <summary>
		/// Fires when a reference is removed from a project
		/// </summary>
		public static event ReferenceEventHandler ReferenceRemoved {
			add { AddHandler(SolriNexEventKey.ReferenceRemoved, value); }
			remove { RemoveHandler(SolriNexEventKey.ReferenceRemoved, value); }
		}

		/// <summary>
		/// Fires a reference is added to the project
		/// </summary>
		public static event ImportEventHandler ImportAdded {
			add { AddHandler(SolriNexEventKey.ImportAdded, value); }
			remove { RemoveHandler(SolriNexEventKey.ImportAdded, value); }
		}
		/// <summary>
		/// Fires when a reference is removed from the project
		/// </summary>
		public static event ImportEventHandler ImportRemoved {
			add { AddHandler(SolriNexEventKey.ImportRemoved, value); }
			remove { RemoveHandler(SolriNexEventKey.ImportRemoved, value); }
		}

		/// <summary>
		/// Fires when the active text edit control is about to execute a l
		/// anguage change undo.
		/// </summary>
		public static event UndoExecutingEventHandler UndoExecuting {
			// Undo and redo each have a separate executing key and executed key, and each has its
			// own handler type. Subscribing to one half of a pair does not deliver the other half.
			add { AddHandler(SolriNexEventKey.UndoExecuting, value); }
			remove { RemoveHandler(SolriNexEventKey.UndoExecuting, value); }
		}
		/// <summary>
		/// Fires when the active text edit control has just executed a lan
		/// guage change undo.
		/// </summary>
		public static event UndoExecutedEventHandler UndoExecuted {
			add { AddHandler(SolriNexEventKey.UndoExecuted, value); }
			remove { RemoveHandler(SolriNexEventKey.UndoExecuted, value); }
		}
		/// <summary>
		/// Fires when the active text edit control is about to execute a l
		/// anguage change redo.
		/// </summary>
		public static event RedoExecutingEventHandler RedoExecuting {
			add { AddHandler(SolriNexEventKey.RedoExecuting, value); }
			remove { RemoveHandler(SolriNexEventKey.RedoExecuting, value); }
		}
		/// <summary>
		/// Fires when the text edit control has just executed a language c
		/// hange redo.
		/// </summary>
		public static event RedoExecutedEventHandler RedoExecuted {
			add { AddHandler(SolriNexEventKey.RedoExecuted, value); }
			remove { RemoveHandler(SolriNexEventKey.RedoExecuted, value); }
		}
		/// <summary>
		/// Fires when one or more outlining regions has been collapsed. Us
		/// e this event when you need to do processing when outlining regio
		/// ns are collapsed.
		/// </summary>
		public static event RegionsCollapsedEventHandler RegionsCollapsed {
			add { AddHandler(SolriNexEventKey.RegionsCollapsed, value); }
			remove { RemoveHandler(SolriNexEventKey.RegionsCollapsed, value
				); }
		}
		/// <summary>
		/// Fires when one or more outlining regions have been expanded. Use
		/// this event when you need to do processing when outlining regions
		///  are expanded.
		/// </summary>
		public static event RegionsExpandedEventHandler RegionsExpanded {
			add { AddHandler(SolriNexEventKey.RegionsExpanded, value); }
			remove { RemoveHandler(SolriNexEventKey.RegionsExpanded, value)
				; }
		}
		/// <summary>
		/// Fires when a language element is activated in the editor.
		/// </summary>
		public static event LanguageElementActivatedEventHandler LanguageElementActivated {
			add { AddHandler(SolriNexEventKey.LanguageElementActivated, value); }
			remove { RemoveHandler(SolriNexEventKey.LanguageElementActivated, value); }
		}
		/// <summary>
		/// This event is fired when SolriNex can provide one or more short
		/// cuts to Visual Studio for registration, such as when the user is
		///  editing the Visual Studio Options (Tools | Options > Environmen
		/// t > Keyboard).
		/// </summary>
		public static event GetAvailableShortcutsEventHandler GetAvailableShortcuts {
			add { AddHandler(SolriNexEventKey.GetAvailableShortcuts, value)
				; }
			remove { RemoveHandler(SolriNexEventKey.GetAvailableShortcuts,
				 value); }
		}
		/// <summary>
		/// This event fires when it is time for SolriNex to provide its me
		/// mber popup menu provider with menu items.
		/// </summary>
		public static event PopupMemberMenuEventHandler PopupMemberMenu {
			add { AddHandler(SolriNexEventKey.PopupMemberMenu, value); }
			remove { RemoveHandler(SolriNexEventKey.PopupMemberMenu, value
				); }
		}

		/// <summary>
		/// This event is fired when a linked identifier is activated.
		/// </summary>
		public static event LinkedIdentifierEventHandler LinkedIdentifierActivated {
			// Every linked identifier event except LinkedIdentifierCommitted uses
			// LinkedIdentifierEventHandler. One method can serve several of them as long as it is
			// added to each event separately.
			add { AddHandler(SolriNexEventKey.LinkedIdentifierActivated, 
				value); }
			remove { RemoveHandler(SolriNexEventKey.LinkedIdentifierActivated, value); }
		}

		/// <summary>
		/// This event is fired when a linked identifier is deactivated.
		/// </summary>
		public static event LinkedIdentifierEventHandler LinkedIdentifierDeactivated {
			add { AddHandler(SolriNexEventKey.LinkedIdentifierDeactivated, value); }
			remove { RemoveHandler(SolriNexEventKey.LinkedIdentifierDeactivated, value); }
		}

		/// <summary>
		/// This event is fired when a linked inentifier reference item is 
		/// activated.
		/// </summary>
		public static event LinkedIdentifierEventHandler LinkedIdentifierItemActivated {
			add { AddHandler(SolriNexEventKey.LinkedIdentifierItemActivated, value); }
			remove { RemoveHandler(SolriNexEventKey.LinkedIdentifierItemActivated, value); }
		}

		/// <summary>
		/// This event is fired when a linked inentifier reference item is 
		/// deactivated.
		/// </summary>
		public static event LinkedIdentifierEventHandler LinkedIdentifierItemDeactivated {
			add { AddHandler(SolriNexEventKey.LinkedIdentifierItemDeactivated, value); }
			remove { RemoveHandler(SolriNexEventKey.LinkedIdentifierItemDeactivated, value); }
		}

		/// <summary>
		/// This event is fired when the identifier in a linked identifier 
		/// changes.
		/// </summary>
		public static event LinkedIdentifierEventHandler LinkedIdentifierChanged {
			add { AddHandler(SolriNexEventKey.LinkedIdentifierChanged, value); }
			remove { RemoveHandler(SolriNexEventKey.LinkedIdentifierChanged
				, value); }
		}

		/// <summary>
		/// This event is fired when a linked identifier is committed.
		/// </summary>
		public static event LinkedIdentifierCommittedEventHandler LinkedIdentifierCommitted {
			add { AddHandler(SolriNexEventKey.LinkedIdentifierCommitted, value); }
			remove { RemoveHandler(SolriNexEventKey.LinkedIdentifierCommitted, value); }
		}
		
		/// <summary>
		/// Fires when a linked identifer is about to be disposed.
		/// </summary>
		/// <remarks>
		/// This event can be fired even in cases where the 
		/// LinkedIdentifierCommitted event is not fired. When this event is 
		/// fired, all linked identifier references that belong to the linked
		/// identifier already have been flagged as dirty.
		/// </remarks>
		public static event LinkedIdentifierEventHandler LinkedIdentifierDispose {
			// Per the remarks above, handlers here cannot rely on LinkedIdentifierCommitted having
			// run first.
			add { AddHandler(SolriNexEventKey.LinkedIdentifierDispose, value); }
			remove { RemoveHandler(SolriNexEventKey.LinkedIdentifierDispose
				, value); }
		}

		/// <summary>
		/// This event is fired when a text field is activated.
		/// </summary>
		public static event TextFieldEventHandler TextFieldActivated {
			add { AddHandler(SolriNexEventKey.TextFieldActivated, value); }
			remove { RemoveHandler(SolriNexEventKey.TextFieldActivated, value); }
		}

		/// <summary>
		/// This event fires when text field's reference text is deleted.
		/// </summary>
		public static event TextFieldEventHandler TextFieldDeleted {
			add { AddHandler(SolriNexEventKey.TextFieldDeleted, value); }
			remove { RemoveHandler(SolriNexEventKey.TextFieldDeleted, value); }
		}

		/// <summary>
		/// This event is fired when a text field is deactivated.
		/// </summary>
		public static event TextFieldEventHandler TextFieldDeactivated {
			add { AddHandler(SolriNexEventKey.TextFieldDeactivated, value)
				; }
			remove { RemoveHandler(SolriNexEventKey.TextFieldDeactivated, 
				value); }
		}

		/// <summary>
		/// This event fires when a text field changes.
		/// </summary>
		public static event TextFieldEventHandler TextFieldChanged {
			add { AddHandler(SolriNexEventKey.TextFieldChanged, value); }
			remove { RemoveHandler(SolriNexEventKey.TextFieldChanged, value); }
		}

		/// <summary>
		/// This event fires when a text field is committed.
		/// </summary>
		public static event TextFieldEventHandler TextFieldCommitted {
			add { AddHandler(SolriNexEventKey.TextFieldCommitted, value); 
				}
			remove { RemoveHandler(SolriNexEventKey.TextFieldCommitted, value); }
		}

		/// <summary>
		/// This event fires when all text fields are committed.
		/// </summary>
		public static event SimpleEventHandler AllTextFieldsCommitted {
			// This event carries no text field argument, unlike the per-field events above,
			// because it uses SimpleEventHandler.
			add { AddHandler(SolriNexEventKey.AllTextFieldsCommitted, value
				); }
			remove { RemoveHandler(SolriNexEventKey.AllTextFieldsCommitted,
				 value); }
		}

		/// <summary>
		/// Fires when the project's active configuration has changed.
		/// </summary>
		public static event ProjectConfigurationChangedEventHandler ProjectConfigurationChanged {
			// The group is ensured before AddHandler, so the IDE events behind VSCoreSolution are
			// hooked up by the time the handler is stored. The key here is a SolriNexEventKey, yet
			// the event still depends on an IDE group. Add passes the group along with the key,
			// and remove passes only the key.
			add { EnsureVSEventGroup(VSEventGroup.VSCoreSolution); AddHandler(SolriNexEventKey.ProjectConfigurationChanged, VSEventGroup.VSCoreSolution, value); }
			// Remove ensures the group too. A remove with no earlier add still hooks up the
			// VSCoreSolution group.
			remove { EnsureVSEventGroup(VSEventGroup.VSCoreSolution); RemoveHandler(SolriNexEventKey.ProjectConfigurationChanged, value); }
		}
		/// <summary>
		/// Fires when the integrated Development Environment has changed t
		/// he solution configuration. Users can change configurations by s
		/// electing dropdown options from the Build menu command on the men
		/// u bar.
		/// </summary>
		public static event SolutionConfigurationChangedEventHandler SolutionConfigurationChanged {
			// This shares the VSCoreSolution group with ProjectConfigurationChanged. The first
			// subscription to either one hooks up the group for both.
			add { EnsureVSEventGroup(VSEventGroup.VSCoreSolution); AddHandler(SolriNexEventKey.SolutionConfigurationChanged, VSEventGroup.VSCoreSolution, value); }
			remove { EnsureVSEventGroup(VSEventGroup.VSCoreSolution); RemoveHandler(SolriNexEventKey.SolutionConfigurationChanged, value); }
		}
		/// <summary>
		/// Fires after a key press.
		/// </summary>
		public static event KeyPressedEventHandler KeyPressed {
			// The keyboard events are core events with no group ensured. Adding a handler here
			// hooks up no IDE event group.
			add { AddHandler(SolriNexEventKey.KeyPressed, value); }
			remove { RemoveHandler(SolriNexEventKey.KeyPressed, value); }
		}
		/// <summary>
		/// Fires when a keyboard key is pressed.
		/// </summary>
		public static event KeyDownEventHandler KeyDown {
			add { AddHandler(SolriNexEventKey.KeyDown, value); }
			remove { RemoveHandler(SolriNexEventKey.KeyDown, value); }
		}
		/// <summary>
		/// Fires when a key is released.
		/// </summary>
		public static event KeyUpEventHandler KeyUp {
			add { AddHandler(SolriNexEventKey.KeyUp, value); }
			remove { RemoveHandler(SolriNexEventKey.KeyUp, value); }
		}
		/// <summary>
		/// Fires when one of the three modifier keys change states.
		/// </summary>
		public static event ModifierKeyStateChangedEventHandler ModifierKeyStateChanged {
			add { AddHandler(SolriNexEventKey.ModifierKeyStateChanged, value); }
			remove { RemoveHandler(SolriNexEventKey.ModifierKeyStateChanged
				, value); }
		}
		/// <summary>
		/// Fires when one of the three lock keys change states.
		/// </summary>
		public static event LockKeyStateChangedEventHandler LockKeyStateChanged {
			add { AddHandler(SolriNexEventKey.LockKeyStateChanged, value); 
				}
			remove { RemoveHandler(SolriNexEventKey.LockKeyStateChanged, value); }
		}
		/// <summary>
		/// Fires when the user has changed SolriNex options.
		/// </summary>
		public static event OptionsChangedEventHandler OptionsChanged {
			add { AddHandler(SolriNexEventKey.OptionsChanged, value); }
			remove { RemoveHandler(SolriNexEventKey.OptionsChanged, value)
				; }
		}
		/// <summary>
		/// Fires when a file extension has changed.
		/// </summary>
		public static event DocumentExtensionChangedHandler DocumentExtensionChanged {
			add { AddHandler(SolriNexEventKey.DocumentExtensionChanged, value); }
			remove { RemoveHandler(SolriNexEventKey.DocumentExtensionChanged, value); }
		}

		/// <summary>
		/// Fires when the document's language changes.
		/// </summary>
		public static event DocumentLanguageChangedHandler DocumentLanguageChanged {
			add { AddHandler(SolriNexEventKey.DocumentLanguageChanged, value); }
			remove { RemoveHandler(SolriNexEventKey.DocumentLanguageChanged
				, value); }
		}
		/// <summary>
		/// Fires when the contents of a text buffer have changed, in all o
		/// pen documents.
		/// </summary>
		public static event TextChangedEventHandler TextChanged {
			add { AddHandler(SolriNexEventKey.TextChanged, value); }
			remove { RemoveHandler(SolriNexEventKey.TextChanged, value); }
		}
#endregion
#region VSEvents
		/// <summary>
		/// Fires when the DTE object user interface mode has been changed.
		/// </summary>
		public static event DTEModeChangedHandler ModeChanged {
			// From here on, most events use EventKey rather than SolriNexEventKey and follow the
			// same ensure-then-add pattern. ModeChanged, BeginShutdown, MacrosRuntimeReset and
			// StartupComplete all share the DTE group, so subscribing to any one of them hooks it
			// up.
			add { EnsureVSEventGroup(VSEventGroup.DTE); AddHandler(EventKey.DTEModeChanged, VSEventGroup.DTE, value); }
			remove { EnsureVSEventGroup(VSEventGroup.DTE); RemoveHandler(EventKey.DTEModeChanged, value); }
		}

		/// <summary>
		/// Fires when Visual Studio is preparing to begin shutting down th
		/// e currently open solution.
		/// </summary>
		public static event DefaultHandler BeginShutdown {
			add { EnsureVSEventGroup(VSEventGroup.DTE); AddHandler(EventKey.DTEBeginShutdown, VSEventGroup.DTE, value); }
			remove { EnsureVSEventGroup(VSEventGroup.DTE); RemoveHandler(EventKey.DTEBeginShutdown, value); }
		}

		/// <summary>
		/// Fires when the Visual Studio Macro runtime server is about to be
		///  reset.
		/// </summary>
		public static event DefaultHandler MacrosRuntimeReset {
			add { EnsureVSEventGroup(VSEventGroup.DTE); AddHandler(EventKey.DTEMacrosRuntimeReset, VSEventGroup.DTE, value); }
			remove { EnsureVSEventGroup(VSEventGroup.DTE); RemoveHandler(EventKey.DTEMacrosRuntimeReset, value); }
		}

		/// <summary>
		/// Fires when the Visual Studio DTE object finishes starting up.
		/// </summary>
		public static event DefaultHandler StartupComplete {
			add { EnsureVSEventGroup(VSEventGroup.DTE); AddHandler(EventKey.DTEStartupComplete, VSEventGroup.DTE, value); }
			remove { EnsureVSEventGroup(VSEventGroup.DTE); RemoveHandler(EventKey.DTEStartupComplete, value); }
		}


		/// <summary>
		/// Fires when the find operation has finished.
		/// </summary>
		public static event FindDoneHandler FindDone {
			// FindDone is the only event in the Find group, so its first add or remove alone hooks
			// that group up.
			add { EnsureVSEventGroup(VSEventGroup.Find); AddHandler(EventKey.FindDone, VSEventGroup.Find, value); }
			remove { EnsureVSEventGroup(VSEventGroup.Find); RemoveHandler(EventKey.FindDone, value); }
		}

		/// <summary>
		/// Fires when the miscellaneous-file project's item added event fi
		/// res.
		/// </summary>
		public static event ProjectItemHandler MiscFileAdded {
			// The three miscellaneous-file events share the MiscellaneousFile group. Added and
			// removed use ProjectItemHandler, while renamed uses ProjectItemRenamedHandler.
			add { EnsureVSEventGroup(VSEventGroup.MiscellaneousFile); AddHandler(EventKey.MiscFileAdded, VSEventGroup.MiscellaneousFile, value); }
			remove { EnsureVSEventGroup(VSEventGroup.MiscellaneousFile); RemoveHandler(EventKey.MiscFileAdded, value); }
		}

		/// <summary>
		/// Fires when the miscellaneous-file project's item removed event 
		/// fires.
		/// </summary>
		public static event ProjectItemHandler MiscFileRemoved {
			add { EnsureVSEventGroup(VSEventGroup.MiscellaneousFile); AddHandler(EventKey.MiscFileRemoved, VSEventGroup.MiscellaneousFile, value); }
			remove { EnsureVSEventGroup(VSEventGroup.MiscellaneousFile); RemoveHandler(EventKey.MiscFileRemoved, value); }
		}

		/// <summary>
		/// Fires when the miscellaneous-file project's item renamed event f
		/// ires.
		/// </summary>
		public static event ProjectItemRenamedHandler MiscFileRenamed {
			add { EnsureVSEventGroup(VSEventGroup.MiscellaneousFile); AddHandler(EventKey.MiscFileRenamed, VSEventGroup.MiscellaneousFile, value); }
			remove { EnsureVSEventGroup(VSEventGroup.MiscellaneousFile); RemoveHandler(EventKey.MiscFileRenamed, value); }
		}

		/// <summary>
		/// Fires when a new output window pane has been added.
		/// </summary>
		public static event OutputWindowPaneHandler OutputWindowPaneAdded {
			// The three output window pane events share the OutputWindow group and the
			// OutputWindowPaneHandler type, but each has its own EventKey.
			add { EnsureVSEventGroup(VSEventGroup.OutputWindow); AddHandler(
				EventKey.OutputWindowPaneAdded, VSEventGroup.OutputWindow, 
				value); }
			remove { EnsureVSEventGroup(VSEventGroup.OutputWindow); RemoveHandler(EventKey.OutputWindowPaneAdded, value); }
		}

		/// <summary>
		/// Fires when the Visual Studio Output Window is about to clear an
		/// Output Window Pane.
		/// </summary>
		public static event OutputWindowPaneHandler OutputWindowPaneClearing {
			add { EnsureVSEventGroup(VSEventGroup.OutputWindow); AddHandler(
				EventKey.OutputWindowPaneClearing, VSEventGroup.OutputWindow,
				 value); }
			remove { EnsureVSEventGroup(VSEventGroup.OutputWindow); RemoveHandler(EventKey.OutputWindowPaneClearing, value); }
		}

		/// <summary>
		/// Fires when the content of a Visual Studio output window pane is
		///  updated (i.e. text added, removed, changed or cleared).
		/// </summary>
		public static event OutputWindowPaneHandler OutputWindowPaneUpdated {
			add { EnsureVSEventGroup(VSEventGroup.OutputWindow); AddHandler(
				EventKey.OutputWindowPaneUpdated, VSEventGroup.OutputWindow
				, value); }
			remove { EnsureVSEventGroup(VSEventGroup.OutputWindow); RemoveHandler(EventKey.OutputWindowPaneUpdated, value); }
		}

		/// <summary>
		/// Fires when an item is added to a project.
		/// </summary>
		public static event ProjectItemHandler ProjectItemAdded {
			// The ProjectItem events use the same handler types as the SolutionItem events further
			// down. They are still a different group with different keys, so a handler on one set
			// never receives the other.
			add { EnsureVSEventGroup(VSEventGroup.ProjectItem); AddHandler(EventKey.ProjectItemAdded, VSEventGroup.ProjectItem, value); }
			remove { EnsureVSEventGroup(VSEventGroup.ProjectItem); RemoveHandler(EventKey.ProjectItemAdded, value); }
		}

		/// <summary>
		/// Fires when an item is removed from a project.
		/// </summary>
		public static event ProjectItemHandler ProjectItemRemoved {
			add { EnsureVSEventGroup(VSEventGroup.ProjectItem); AddHandler(EventKey.ProjectItemRemoved, VSEventGroup.ProjectItem, value); }
			remove { EnsureVSEventGroup(VSEventGroup.ProjectItem); RemoveHandler(EventKey.ProjectItemRemoved, value); }
		}

		/// <summary>
		/// Fires when a file within a project is renamed.
		/// </summary>
		public static event ProjectItemRenamedHandler ProjectItemRenamed {
			add { EnsureVSEventGroup(VSEventGroup.ProjectItem); AddHandler(EventKey.ProjectItemRenamed, VSEventGroup.ProjectItem, value); }
			remove { EnsureVSEventGroup(VSEventGroup.ProjectItem); RemoveHandler(EventKey.ProjectItemRenamed, value); }
		}

		/// <summary>
		/// Fires when a particular refactoring action has been activated, 
		/// such as Extract Method, Move Type to File, etc... This does not 
		/// include the Undo refactoring action.
		/// </summary>
		public static event RefactoringActivationEventHandler RefactoringActivated {
			// This sits among the IDE events but uses a SolriNexEventKey and ensures no group.
			// Subscribing here hooks up no IDE event group.
			add { AddHandler(SolriNexEventKey.RefactoringActivated, value); 
				}
			remove { RemoveHandler(SolriNexEventKey.RefactoringActivated, value); }
		}

		/// <summary>
		/// Fires when a particular refactoring action is complete, such as
		///  Extract Method, Move Type to File, etc... This does not include
		///  the Undo refactoring action.
		/// </summary>
		public static event RefactoringActivationEventHandler RefactoringDeactivated {
			add { AddHandler(SolriNexEventKey.RefactoringDeactivated, value)
				; }
			remove { RemoveHandler(SolriNexEventKey.RefactoringDeactivated, 
				value); }
		}

		/// <summary>
		/// Occurs when the selected project within the IDE changes.
		/// </summary>
		public static event DefaultHandler ProjectSelectionChange {
			// ProjectSelectionChange is the only event in the Selection group.
			add { EnsureVSEventGroup(VSEventGroup.Selection); AddHandler(EventKey.ProjectSelectionChange, VSEventGroup.Selection, value); }
			remove { EnsureVSEventGroup(VSEventGroup.Selection); RemoveHandler(EventKey.ProjectSelectionChange, value); }
		}

		/// <summary>
		/// Fires once the IDE has completed closing the open solution.
		/// </summary>
		public static event DefaultHandler AfterSolutionClosing {
			// AfterSolutionClosing, BeforeSolutionClosing, SolutionOpened, ProjectAdded,
			// ProjectRemoved, ProjectRenamed, QuerySolutionClose and SolutionRenamed all share the
			// Solution group. This group is separate from VSCoreSolution, so ensuring one does not
			// hook up the other.
			add { EnsureVSEventGroup(VSEventGroup.Solution); AddHandler(EventKey.SolutionAfterClosing, VSEventGroup.Solution, value); }
			remove { EnsureVSEventGroup(VSEventGroup.Solution); RemoveHandler
				(EventKey.SolutionAfterClosing, value); }
		}

		/// <summary>
		/// Fires before any of the projects in the current solution are cl
		/// osed.
		/// </summary>
		public static event DefaultHandler BeforeSolutionClosing {
			add { EnsureVSEventGroup(VSEventGroup.Solution); AddHandler(EventKey.SolutionBeforeClosing, VSEventGroup.Solution, value); }
			remove { EnsureVSEventGroup(VSEventGroup.Solution); RemoveHandler
				(EventKey.SolutionBeforeClosing, value); }
		}

		/// <summary>
		/// Fires once the IDE has completed opening a solution, including 
		/// any projects.
		/// </summary>
		public static event DefaultHandler SolutionOpened {
			add { EnsureVSEventGroup(VSEventGroup.Solution); AddHandler(EventKey.SolutionOpened, VSEventGroup.Solution, value); }
			remove { EnsureVSEventGroup(VSEventGroup.Solution); RemoveHandler
				(EventKey.SolutionOpened, value); }
		}

		/// <summary>
		/// Fires once a project in a solution has been added.
		/// </summary>
		public static event ProjectHandler ProjectAdded {
			add { EnsureVSEventGroup(VSEventGroup.Solution); AddHandler(EventKey.SolutionProjectAdded, VSEventGroup.Solution, value); }
			remove { EnsureVSEventGroup(VSEventGroup.Solution); RemoveHandler
				(EventKey.SolutionProjectAdded, value); }
		}

		/// <summary>
		/// Fires when a project in a solution has been removed.
		/// </summary>
		public static event ProjectHandler ProjectRemoved {
			add { EnsureVSEventGroup(VSEventGroup.Solution); AddHandler(EventKey.SolutionProjectRemoved, VSEventGroup.Solution, value); }
			remove { EnsureVSEventGroup(VSEventGroup.Solution); RemoveHandler
				(EventKey.SolutionProjectRemoved, value); }
		}

		/// <summary>
		/// Fires once a project in a solution has been renamed.
		/// </summary>
		public static event ProjectRenamedHandler ProjectRenamed {
			add { EnsureVSEventGroup(VSEventGroup.Solution); AddHandler(EventKey.SolutionProjectRenamed, VSEventGroup.Solution, value); }
			remove { EnsureVSEventGroup(VSEventGroup.Solution); RemoveHandler
				(EventKey.SolutionProjectRenamed, value); }
		}

		/// <summary>
		/// Fires when the IDE is about to close the currently open solutio
		/// n and provides users the opportunity to cancel the operation.
		/// </summary>
		public static event QueryCloseHandler QuerySolutionClose {
			// This uses QueryCloseHandler rather than DefaultHandler. Per its summary, it is the
			// solution event that lets handlers cancel the close.
			add { EnsureVSEventGroup(VSEventGroup.Solution); AddHandler(EventKey.SolutionQueryClose, VSEventGroup.Solution, value); }
			remove { EnsureVSEventGroup(VSEventGroup.Solution); RemoveHandler
				(EventKey.SolutionQueryClose, value); }
		}

		/// <summary>
		/// Fires once the solution's filename has been changed.
		/// </summary>
		public static event RenamedHandler SolutionRenamed {
			add { EnsureVSEventGroup(VSEventGroup.Solution); AddHandler(EventKey.SolutionRenamed, VSEventGroup.Solution, value); }
			remove { EnsureVSEventGroup(VSEventGroup.Solution); RemoveHandler
				(EventKey.SolutionRenamed, value); }
		}

		/// <summary>
		/// Fires once a file is added to a solution.
		/// </summary>
		public static event ProjectItemHandler SolutionItemAdded {
			// The SolutionItem group covers files added to, removed from or renamed in the
			// solution. It is ensured independently of the ProjectItem group.
			add { EnsureVSEventGroup(VSEventGroup.SolutionItem); AddHandler(EventKey.SolutionItemAdded, VSEventGroup.SolutionItem, value); }
			remove { EnsureVSEventGroup(VSEventGroup.SolutionItem); RemoveHandler(EventKey.SolutionItemAdded, value); }
		}

		/// <summary>
		/// Fires after a file is removed from a solution.
		/// </summary>
		public static event ProjectItemHandler SolutionItemRemoved {
			add { EnsureVSEventGroup(VSEventGroup.SolutionItem); AddHandler(EventKey.SolutionItemRemoved, VSEventGroup.SolutionItem, value); }
			remove { EnsureVSEventGroup(VSEventGroup.SolutionItem); RemoveHandler(EventKey.SolutionItemRemoved, value); }
		}

		/// <summary>
		/// Fires after a file in a solution has been renamed.
		/// </summary>
		public static event ProjectItemRenamedHandler SolutionItemRenamed {
			add { EnsureVSEventGroup(VSEventGroup.SolutionItem); AddHandler(EventKey.SolutionItemRenamed, VSEventGroup.SolutionItem, value); }
			remove { EnsureVSEventGroup(VSEventGroup.SolutionItem); RemoveHandler(EventKey.SolutionItemRenamed, value); }
		}

		/// <summary>
		/// Fires when a line in the text editor has been changed.
		/// </summary>
		public static event LineChangedHandler LineChanged {
			// LineChanged is the only event in the TextEditor group.
			add { EnsureVSEventGroup(VSEventGroup.TextEditor); AddHandler(EventKey.TextEditorLineChanged, VSEventGroup.TextEditor, value); }
			remove { EnsureVSEventGroup(VSEventGroup.TextEditor); RemoveHandler(EventKey.TextEditorLineChanged, value); }
		}


		/// <summary>
		/// Fires when the text view is activated.
		/// </summary>
		public static event TextViewHandler TextViewActivated {
			// The text view events are SolriNexEventKey events with no group ensured, even though
			// they sit in this region.
			add { AddHandler(SolriNexEventKey.TextViewActivated, value); }
			remove { RemoveHandler(SolriNexEventKey.TextViewActivated, value); }
		}

		/// <summary>
		/// Fires when the text view is deactivated.
		/// </summary>
		public static event TextViewHandler TextViewDeactivated {
			add { AddHandler(SolriNexEventKey.TextViewDeactivated, value); 
				}
			remove { RemoveHandler(SolriNexEventKey.TextViewDeactivated, value); }
		}

		/// <summary>
		/// Fires when the text view is created.
		/// </summary>
		public static event TextViewHandler TextViewCreated {
			add { AddHandler(SolriNexEventKey.TextViewCreated, value); }
			remove { RemoveHandler(SolriNexEventKey.TextViewCreated, value)
				; }
		}

		/// <summary>
		/// Fires when the Visual Studio document window is activated.
		/// </summary>
		public static event WindowActivatedHandler WindowActivated {
			// The four window events share the Window group. WindowActivated uses
			// WindowActivatedHandler, while closing and created use WindowHandler and moved uses
			// WindowMovedHandler.
			add { EnsureVSEventGroup(VSEventGroup.Window); AddHandler(EventKey.WindowActivated, VSEventGroup.Window, value); }
			remove { EnsureVSEventGroup(VSEventGroup.Window); RemoveHandler(
				EventKey.WindowActivated, value); }
		}

		/// <summary>
		/// Fires when the Visual Studio document window is closing.
		/// </summary>
		public static event WindowHandler WindowClosing {
			add { EnsureVSEventGroup(VSEventGroup.Window); AddHandler(EventKey.WindowClosing, VSEventGroup.Window, value); }
			remove { EnsureVSEventGroup(VSEventGroup.Window); RemoveHandler(EventKey.WindowClosing, value); }
		}

		/// <summary>
		/// Fires when the Visual Studio document window is created.
		/// </summary>
		public static event WindowHandler WindowCreated {
			add { EnsureVSEventGroup(VSEventGroup.Window); AddHandler(EventKey.WindowCreated, VSEventGroup.Window, value); }
			remove { EnsureVSEventGroup(VSEventGroup.Window); RemoveHandler(EventKey.WindowCreated, value); }
		}

		/// <summary>
		/// Fires when the Visual Studio document window has been moved in t
		/// he user interface.
		/// </summary>
		public static event WindowMovedHandler WindowMoved {
			add { EnsureVSEventGroup(VSEventGroup.Window); AddHandler(EventKey.WindowMoved, VSEventGroup.Window, value); }
			remove { EnsureVSEventGroup(VSEventGroup.Window); RemoveHandler(EventKey.WindowMoved, value); }
		}
		/// <summary>
		/// This event is fired after the default "Far" cache has been build
		/// .
		/// </summary>
		public static event EventHandler FarCacheChanged {
			// FarCacheChanged uses an EventKey like the IDE events, but it ensures no group. It
			// takes the standard System.EventHandler rather than a custom handler type.
			add { AddHandler(EventKey.FarCacheChanged, value); }
			remove { RemoveHandler(EventKey.FarCacheChanged, value); }
		}
#endregion
	}
}
