/*
 * Bridges Visual Studio automation (EnvDTE) events into EventNexus's keyed handler system. Each
 * event group has a VSEventSink subclass whose Start and Stop hook and unhook the IDE events.
 * VSEventManager keeps one slot per VSEventGroup, holding the sink's Type until EnsureEventGroup
 * first creates the instance and enables it, while DisableAll turns off every sink created so far.
 * Sink handlers repackage the IDE's arguments and pass them to FireHandler, copying any cancel or
 * action values that subscribers change back into the IDE's ref parameters. Some handlers also
 * pause and resume the editor idle timer around builds, document closes and a few file and view
 * commands.
 */
using System;
using System.Windows.Forms;
using EnvDTE;
using System.Collections;
using System.ComponentModel;
using DevExpress.SolriNex.Common;
using System.IO;
using DevExpress.SolriNex.Diagnostics.Events;
using DevExpress.SolriNex.Diagnostics.Commands;
using EnvDTE80;
using DevExpress.SolriNex.VSCore;
using DevExpress.SolriNex.Diagnostics.Logging;
using DevExpress.SolriNex.Diagnostics.QA;
using DevExpress.SolriNex.Diagnostics.QA.Events;
using EventsArgs = DevExpress.SolriNex.Common.EventsArgs;
using VSLangProj = VSLangProj.VSProject;

namespace DevExpress.SolriNex.Core {
  public static partial class EventNexus {
		/// <summary>
		/// Hidden from IntelliSense; add and remove only register the delegate under its key, and
		/// nothing in this class raises it.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static event SimpleEventHandler ModalDialogDeActivated {
			add { AddHandler(EventKey.ModalDialogDeActivated, value); }
			remove { RemoveHandler(EventKey.ModalDialogDeActivated, value); }
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public static event ProjectElementEventHandler BeforeProjectElementRemove {
			add { AddHandler(EventKey.BeforeProjectElementRemove, value); }
			remove { RemoveHandler(EventKey.BeforeProjectElementRemove, value); }
		}

		/// <summary>
		/// Raises the legacy SolriNexLoaded key with no arguments, so handlers registered through
		/// the SolriNexLoaded event below are invoked.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		[Obsolete("Use OnZenmeRixLoaded")]
		public static void OnSolriNexLoaded() {
			FireHandler(SolriNexEventKey.SolriNexLoaded, null);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		[Obsolete("Use ZenmeRixLoaded event")]
		public static event DefaultHandler SolriNexLoaded {
			add { AddHandler(SolriNexEventKey.SolriNexLoaded, value); }
			remove { RemoveHandler(SolriNexEventKey.SolriNexLoaded, value); }
		}

		/// <summary>
		/// Both accessors call EnsureVSEventGroup first, so the command sink is created and hooked
		/// before a handler is stored, and adding also tags the handler with the Command group.
		/// </summary>
		[Obsolete("Use CommandExecuting event")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static event BeforeExecuteEventHandler BeforeCommandExecute {
			add {
				EnsureVSEventGroup(VSEventGroup.Command);
				AddHandler(SolriNexEventKey.BeforeCommandExecute, VSEventGroup.Command, value);
			}
			remove {
				EnsureVSEventGroup(VSEventGroup.Command);
				RemoveHandler(SolriNexEventKey.BeforeCommandExecute, value);
			}
		}

		/// <summary>
		/// Same pattern as BeforeCommandExecute: the command sink is ensured before the handler is
		/// added to or removed from the AfterCommandExecute key.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		[Obsolete("Use CommandExecuted event")]
		public static event AfterExecuteEventHandler AfterCommandExecute {
			add {
				EnsureVSEventGroup(VSEventGroup.Command);
				AddHandler(SolriNexEventKey.AfterCommandExecute, VSEventGroup.Command, value);
			}
			remove {
				EnsureVSEventGroup(VSEventGroup.Command);
				RemoveHandler(SolriNexEventKey.AfterCommandExecute, value);
			}
		}


		private partial class VSEventManager {
			/// <summary>
			/// One slot per VSEventGroup, indexed by the enum value cast to int; a slot holds a
			/// Type until its sink is first needed and a VSEventSink instance afterwards.
			/// </summary>
			private object[] m_EventSinks;
			public VSEventManager() {
				InitializeEventSinks();
			}
			private void InitializeEventSinks() {
				// The array length is the number of enum members, so each VSEventGroup value used
				// as an index below must be less than that count.
				m_EventSinks = new object[Enum.GetValues(typeof(VSEventGroup)).Length];
				// The Type here are compact pointers to VSEventSink-derived classes. They are
				// used in EnsureEventGroup to lazy-initialize event sinks.
				m_EventSinks[(int)VSEventGroup.Build] = typeof(BuildEventSink);
				m_EventSinks[(int)VSEventGroup.Command] = typeof(CommandEventSink);
				m_EventSinks[(int)VSEventGroup.Debugger] = typeof(DebuggerEventSink);
				m_EventSinks[(int)VSEventGroup.Document] = typeof(DocumentEventSink);
				m_EventSinks[(int)VSEventGroup.DTE] = typeof(DTEEventSink);
				m_EventSinks[(int)VSEventGroup.Find] = typeof(FindEventSink);
				m_EventSinks[(int)VSEventGroup.MiscellaneousFile] = typeof(MiscellaneousFileEventSink);
				m_EventSinks[(int)VSEventGroup.OutputWindow] = typeof(OutputWindowEventSink);
				m_EventSinks[(int)VSEventGroup.ProjectItem] = typeof(ProjectItemEventSink);
				m_EventSinks[(int)VSEventGroup.Selection] = typeof(SelectionEventSink);
				m_EventSinks[(int)VSEventGroup.Solution] = typeof(SolutionEventSink);
				m_EventSinks[(int)VSEventGroup.SolutionItem] = typeof(SolutionItemEventSink);
				m_EventSinks[(int)VSEventGroup.TextEditor] = typeof(TextEditorEventSink);
				m_EventSinks[(int)VSEventGroup.Window] = typeof(WindowEventSink);
				m_EventSinks[(int)VSEventGroup.VSCoreSolution] = typeof(VSCoreSolutionEventSink);
			}
			public void EnsureEventGroup(VSEventGroup group) {
				int Index = (int)group;
				// An out-of-range group is ignored silently rather than throwing.
				if(Index < 0 || Index >= m_EventSinks.Length)
					return;
				// After the first call the slot holds an instance, so "as Type" yields null and no
				// second sink is created; for example, the first call for Command creates a
				// CommandEventSink and its Start runs, while a later call only sets Enabled to
				// true again, which does nothing.
				Type EventSinkType = m_EventSinks[Index] as Type;
				if(EventSinkType != null)
					m_EventSinks[Index] = (VSEventSink)Activator.CreateInstance(EventSinkType);
				((VSEventSink)m_EventSinks[Index]).Enabled = true; // VSEventSink marked properly at this stage
			}
			/// <summary>
			/// Only slots already turned into instances are affected; slots still holding a Type
			/// stay untouched. Disabled sinks stay in the array, so a later EnsureEventGroup
			/// re-enables the same instance and its Start runs again.
			/// </summary>
			public void DisableAll() {
				for(int i = 0; i < m_EventSinks.Length; i++) {
					VSEventSink EventSink = m_EventSinks[i] as VSEventSink;
					if (EventSink != null)
						EventSink.Enabled = false;
				}
			}

			#region Event Sink Classes
			/// <summary>
			/// Base for every sink; Name appears only in the log messages written when hooking or
			/// unhooking fails.
			/// </summary>
			private abstract class VSEventSink {
				private bool m_Enabled;
				/// <summary>
				/// Exceptions from Start are logged and swallowed, so a failure to hook one group
				/// does not reach the caller that is enabling it.
				/// </summary>
				private void InnerStart() {
					try {
						Start();
					} catch(Exception ex) {
						DevExpress.SolriNex.Diagnostics.Events.Log.SendException(string.Format("An exception was thrown while hooking Visual Studio's '{0}' events.", this.Name), ex);
					}
				}
				/// <summary>
				/// Exceptions from Stop are logged and swallowed in the same way, so DisableAll
				/// goes on to the remaining sinks.
				/// </summary>
				private void InnerStop() {
					try {
						Stop();
					} catch(Exception ex) {
						DevExpress.SolriNex.Diagnostics.Events.Log.SendException(string.Format("An exception was thrown while unhooking Visual Studio's '{0}' events.", this.Name), ex);
					}
				}
				/// <summary>
				/// Assigning the current value returns at once, so Start and Stop run only on a
				/// real change; m_Enabled is updated before Start or Stop runs.
				/// </summary>
				public bool Enabled {
					get { return m_Enabled; }
					set {
						if (value == m_Enabled)
							return;
						m_Enabled = value;
						if (m_Enabled)
							InnerStart();
						else
							InnerStop();
					}
				}
				protected abstract void Start();
				protected abstract void Stop();
				protected abstract string Name { get; }
			}
			private partial class BuildEventSink : VSEventSink {
				private BuildEvents m_BuildEvents;
				protected override string Name { get { return "Build"; } }
				/// <summary>
				/// The idle timer stays disabled from the start of a build until BuildDone; scope
				/// and action reach handlers as an object array in that order.
				/// </summary>
				private void ehOnBuildBegin(vsBuildScope scope, vsBuildAction action) {
					SolriNex.EditorIdleMonitor.DisableIdleTimer();
					EventNexus.FireHandler(EventKey.BuildBegin, new object[] { scope, action });
				}
				private void ehOnBuildDone(vsBuildScope scope, vsBuildAction action) {
					// Handlers run before the idle timer resumes.
					EventNexus.FireHandler(EventKey.BuildDone, new object[] { scope, action });
					SolriNex.EditorIdleMonitor.ResumeIdleTimer();
				}
				private void ehOnBuildProjConfigBegin(string project, string projectConfig, string platform, string solutionConfig) {
					EventNexus.FireHandler(EventKey.BuildProjectBegin, new object[] { project, projectConfig, platform, solutionConfig });
				}
				private void ehOnBuildProjConfigDone(string project, string projectConfig, string platform, string solutionConfig, bool success) {
					EventNexus.FireHandler(EventKey.BuildProjectDone, new object[] { project, projectConfig, platform, solutionConfig, success });
				}
			}
			private partial class CommandEventSink : VSEventSink {
				private CommandEvents m_CommandEvents;
				/// <summary>
				/// Maps the command GUID and id to a command name; an unknown command gives an
				/// empty name and is treated as not filtered.
				/// </summary>
				private static bool IsFilteredCommand(string guid, int id) {
					string Command = DevExpress.ZenmeRix.Interop.VisualStudioCommands.GetCommandName(new Guid(guid), (uint) id);
					if(Command == string.Empty)
						return false;
					string[] FilteredCommands = new string[] {
	"File.Close",
	"File.CloseSolution",
	"File.OpenFile",
	"File.OpenProject",
	"View.FullScreen",
	"View.ViewCode"
};
					// BinarySearch needs the array sorted, so new names must keep the order; for
					// example "File.OpenFile" is found at index 2, a non-negative result, so the
					// method returns true.
					return Array.BinarySearch(FilteredCommands, Command) >= 0;
				}
				protected override string Name { get { return "Command"; } }
				private void ehAfterExecute(string guid, int id, object customIn, object customOut) {
					// Resumes the idle timer that ehBeforeExecute disabled for the same filtered
					// command.
					if(IsFilteredCommand(guid, id))
						SolriNex.EditorIdleMonitor.ResumeIdleTimer();
					CommandExecutedEventArgs ea = new CommandExecutedEventArgs(guid, id, customIn, customOut);
					// The executed command is written to the command log only when g_LogVsCommands
					// is set.
					if (g_LogVsCommands)
						DevExpress.SolriNex.Diagnostics.Commands.Log.SendMsg("Command executed: {0}", ea);
					// The newer CommandExecuted key fires first, then the obsolete
					// AfterCommandExecute key, each with its own argument object.
					EventNexus.FireHandler(SolriNexEventKey.CommandExecuted, ea);
					EventNexus.FireHandler(SolriNexEventKey.AfterCommandExecute, new AfterCommandExecuteEventArgs(guid, id, customIn, customOut));
				}
				private void ehBeforeExecute(string guid, int id, object customIn, object customOut, ref bool cancelDefault) {
					// Filtered commands pause the idle timer until ehAfterExecute resumes it.
					if(IsFilteredCommand(guid, id))
						SolriNex.EditorIdleMonitor.DisableIdleTimer();
					CommandExecutingEventArgs cea = new CommandExecutingEventArgs(guid, id, customIn, customOut, cancelDefault);
					EventNexus.FireHandler(SolriNexEventKey.CommandExecuting, 0, "CancelEvent", cea);
					// Whatever CancelEvent subscribers leave in CancelDefault is copied into the
					// ref parameter, so the legacy BeforeCommandExecute subscribers see that value
					// and their result is what Visual Studio finally receives.
					if(cancelDefault != cea.CancelDefault)
						cancelDefault = cea.CancelDefault;
					BeforeCommandExecuteEventArgs ea = new BeforeCommandExecuteEventArgs(guid, id, customIn, customOut, cancelDefault);
					EventNexus.FireHandler(SolriNexEventKey.BeforeCommandExecute, ea);
					if(cancelDefault != ea.CancelDefault)
						cancelDefault = ea.CancelDefault;
				}
			}
			private partial class DebuggerEventSink : VSEventSink {
				private DebuggerEvents m_DebuggerEvents;
				protected override string Name { get { return "Debugger"; } }
				private void ehOnContextChanged(EnvDTE.Process newProcess, EnvDTE.Program newProgram, EnvDTE.Thread newThread, EnvDTE.StackFrame newStackFrame) {
					EventNexus.FireHandler(EventKey.DebuggerContextChanged, new DebuggerContextChangedEventArgs(newProcess, newProgram, newThread, newStackFrame));
				}
				private void ehOnEnterBreakMode(dbgEventReason reason, ref dbgExecutionAction executionAction) {
					// The incoming execution action goes into the args so handlers can read and
					// replace it.
					DebuggerEnterBreakModeEventArgs ea = new DebuggerEnterBreakModeEventArgs(reason, executionAction);
					EventNexus.FireHandler(EventKey.DebuggerEnterBreakMode, ea);
					// A changed action is written back through the ref parameter, which is how a
					// subscriber steers the debugger.
					if (executionAction != ea.ExecutionAction)
						executionAction = ea.ExecutionAction;
				}
				private void ehOnEnterDesignMode(EnvDTE.dbgEventReason reason) {
					EventNexus.FireHandler(EventKey.DebuggerEnterDesignMode, new DebuggerEnterModeEventArgs(reason));
				}
				private void ehOnEnterRunMode(EnvDTE.dbgEventReason reason) {
					EventNexus.FireHandler(EventKey.DebuggerEnterRunMode, new DebuggerEnterModeEventArgs(reason));
				}
				private void ehOnExceptionNotHandled(string exceptionType, string name, int code, string description, ref dbgExceptionAction exceptionAction) {
					// Handlers may change ExceptionAction, and a changed value goes back to the
					// debugger through the ref parameter.
					DebuggerExceptionEventArgs ea = new DebuggerExceptionEventArgs(exceptionType, name, code, description, exceptionAction);
					EventNexus.FireHandler(EventKey.DebuggerExceptionNotHandled, ea);
					if (exceptionAction != ea.ExceptionAction)
						exceptionAction = ea.ExceptionAction;
				}
				private void ehOnExceptionThrown(string exceptionType, string name, int code, string description, ref dbgExceptionAction exceptionAction) {
					// Same write-back as for unhandled exceptions, on the thrown key.
					DebuggerExceptionEventArgs ea = new DebuggerExceptionEventArgs(exceptionType, name, code, description, exceptionAction);
					EventNexus.FireHandler(EventKey.DebuggerExceptionThrown, ea);
					if (exceptionAction != ea.ExceptionAction)
						exceptionAction = ea.ExceptionAction;
				}
			}
			private partial class DocumentEventSink : VSEventSink {
				private DocumentEvents m_DocumentEvents;
				protected override string Name { get { return "Document"; } }
				private void ehDocumentClosing(EnvDTE.Document document) {
					// The idle timer is paused while closing handlers run, and the finally block
					// resumes it even if a handler throws.
					SolriNex.EditorIdleMonitor.DisableIdleTimer();
					try {
						EventNexus.FireHandler(EventKey.DocumentClosing, document);
					} finally {
						SolriNex.EditorIdleMonitor.ResumeIdleTimer();
					}
				}
				private void ehDocumentOpened(EnvDTE.Document document) {
					EventNexus.FireHandler(EventKey.DocumentOpened, document);
				}
				private void ehDocumentOpening(string documentPath, bool readOnly) {
					// Path and read-only flag go to FireHandler as separate arguments, not as an
					// array.
					EventNexus.FireHandler(EventKey.DocumentOpening, documentPath, readOnly);
				}
				private void ehDocumentSaved(EnvDTE.Document document) {
					EventNexus.FireHandler(EventKey.DocumentSaved, document);
				}
			}
			private partial class DTEEventSink : VSEventSink {
				private DTEEvents m_DTEEvents;
				protected override string Name { get { return "DTE"; } }
				private void ehModeChanged(vsIDEMode lastMode) {
					// Passes the mode being left, as the IDE supplies it.
					EventNexus.FireHandler(EventKey.DTEModeChanged, lastMode);
				}
				private void ehOnBeginShutdown() {
					// The DTE lifecycle notifications carry no data, so null is passed as the
					// argument.
					EventNexus.FireHandler(EventKey.DTEBeginShutdown, null);
				}
				private void ehOnMacrosRuntimeReset() {
					EventNexus.FireHandler(EventKey.DTEMacrosRuntimeReset, null);
				}
				private void ehOnStartupComplete() {
					EventNexus.FireHandler(EventKey.DTEStartupComplete, null);
				}
			}
			private partial class FindEventSink : VSEventSink {
				private FindEvents m_FindEvents;
				protected override string Name { get { return "Find"; } }
				private void ehFindDone(vsFindResult result, bool cancelled) {
					// Forwards the find result and whether the search was cancelled.
					EventNexus.FireHandler(EventKey.FindDone, result, cancelled);
				}
			}
			private partial class MiscellaneousFileEventSink : VSEventSink {
				private ProjectItemsEvents m_MiscellaneousFilesEvents;
				protected override string Name { get { return "Miscellaneous Files"; } }
				/// <summary>
				/// Same item add, remove and rename shape as the project item sink, but raised
				/// under the MiscFile keys.
				/// </summary>
				private void ehItemAdded(ProjectItem projectItem) {
					EventNexus.FireHandler(EventKey.MiscFileAdded, projectItem);
				}
				private void ehItemRemoved(ProjectItem projectItem) {
					EventNexus.FireHandler(EventKey.MiscFileRemoved, projectItem);
				}
				private void ehItemRenamed(ProjectItem projectItem, string oldName) {
					EventNexus.FireHandler(EventKey.MiscFileRenamed, projectItem, oldName);
				}
			}
			private partial class OutputWindowEventSink : VSEventSink {
				private OutputWindowEvents m_OutputWindowEvents;
				protected override string Name { get { return "Output Window"; } }
				private void ehPaneAdded(OutputWindowPane pane) {
					EventNexus.FireHandler(EventKey.OutputWindowPaneAdded, pane);
				}
				private void ehPaneClearing(OutputWindowPane pane) {
					EventNexus.FireHandler(EventKey.OutputWindowPaneClearing, pane);
				}
				private void ehPaneUpdated(OutputWindowPane pane) {
					EventNexus.FireHandler(EventKey.OutputWindowPaneUpdated, pane);
				}
			}
			private partial class ProjectItemEventSink : VSEventSink {
				/// <summary>
				/// Filled by AddProjectItemEvents; Start replaces it with a new table each time the
				/// sink is enabled.
				/// </summary>
				private Hashtable m_ProjectItemEventsTable;
				/// <summary>
				/// Hooks item events for each of the four named language and web project kinds in
				/// turn.
				/// </summary>
				protected override void Start() {
					m_ProjectItemEventsTable = new Hashtable();
					DevExpress.SolriNex.Diagnostics.Events.Log.Enter("Hooking project item events.");
					try {
						AddProjectItemEvents("VBProjectItemsEvents", "Visual Basic .NET");
						AddProjectItemEvents("VJSharpProjectItemsEvents", "Visual J#");
						AddProjectItemEvents("CSharpProjectItemsEvents", "Visual C#");
						AddProjectItemEvents("WebsiteItemsEvents", "Visual Studio 2005 Web Projects");
					} finally {
						// Log.Exit sits in finally so the Enter above stays balanced even if
						// hooking throws.
						DevExpress.SolriNex.Diagnostics.Events.Log.Exit();
					}
				}
				protected override string Name { get { return "Project Items"; } }
				private void ehItemAdded(ProjectItem projectItem) {
					EventNexus.FireHandler(EventKey.ProjectItemAdded, projectItem);
				}
				private void ehItemRemoved(ProjectItem projectItem) {
					EventNexus.FireHandler(EventKey.ProjectItemRemoved, projectItem);
				}
				private void ehItemRenamed(ProjectItem projectItem, string oldName) {
					EventNexus.FireHandler(EventKey.ProjectItemRenamed, projectItem, oldName);
				}
			}
			private partial class SelectionEventSink : VSEventSink {
				private SelectionEvents m_SelectionEvents;
				protected override string Name { get { return "Selection"; } }
				/// <summary>
				/// An IDE selection change is raised under the ProjectSelectionChange key with no
				/// data.
				/// </summary>
				private void ehOnChange() {
					EventNexus.FireHandler(EventKey.ProjectSelectionChange, null);
				}
			}
			private partial class SolutionEventSink : VSEventSink {
				private SolutionEvents m_SolutionEvents;
				protected override string Name { get { return "Solution"; } }
				private void ehAfterClosing() {
					EventNexus.FireHandler(EventKey.SolutionAfterClosing, null);
				}
				private void ehBeforeClosing() {
					EventNexus.FireHandler(EventKey.SolutionBeforeClosing, null);
				}
				private void ehOpened() {
					EventNexus.FireHandler(EventKey.SolutionOpened, null);
				}
				private void ehProjectAdded(EnvDTE.Project project) {
					EventNexus.FireHandler(EventKey.SolutionProjectAdded, project);
				}
				private void ehProjectRemoved(EnvDTE.Project project) {
					EventNexus.FireHandler(EventKey.SolutionProjectRemoved, project);
				}
				private void ehProjectRenamed(EnvDTE.Project project, string oldName) {
					EventNexus.FireHandler(EventKey.SolutionProjectRenamed, project, oldName);
				}
				/// <summary>
				/// The current value of cancel is passed on; the value left by subscribers is
				/// written back to the ref parameter.
				/// </summary>
				private void ehQueryCloseSolution(ref bool cancel) {
					// The flag is boxed into an array so subscribers can replace element 0; the
					// cast back assumes a bool is still there.
					object[] args = new object[] { cancel };
					EventNexus.FireHandler(EventKey.SolutionQueryClose, args);
					cancel = (bool)args[0];
				}
				private void ehRenamed(string oldName) {
					EventNexus.FireHandler(EventKey.SolutionRenamed, oldName);
				}
			}
			private partial class SolutionItemEventSink : VSEventSink {
				/// <summary>
				/// Solution-level items use the same ProjectItemsEvents shape as project items,
				/// raised under the SolutionItem keys.
				/// </summary>
				private ProjectItemsEvents m_SolutionItemEvents;
				protected override string Name { get { return "Solution Items"; } }
				private void ehItemAdded(ProjectItem projectItem) {
					EventNexus.FireHandler(EventKey.SolutionItemAdded, projectItem);
				}
				private void ehItemRemoved(ProjectItem projectItem) {
					EventNexus.FireHandler(EventKey.SolutionItemRemoved, projectItem);
				}
				private void ehItemRenamed(ProjectItem projectItem, string oldName) {
					EventNexus.FireHandler(EventKey.SolutionItemRenamed, projectItem, oldName);
				}
			}
			private partial class TextEditorEventSink : VSEventSink {
				private TextEditorEvents m_TextEditorEvents;
				protected override string Name { get { return "Text Editor"; } }
				private void ehLineChanged(TextPoint startPoint, TextPoint endPoint, int hint) {
					// The raw int hint is cast to LineChangedHints so handlers receive typed
					// flags.
					EventNexus.FireHandler(EventKey.TextEditorLineChanged, startPoint, endPoint, (LineChangedHints)hint);
				}
			}
			private partial class WindowEventSink : VSEventSink {
				private WindowEvents m_WindowEvents;
				/// <summary>
				/// The list exists from construction, so the window helpers work whether or not the
				/// sink has been started.
				/// </summary>
				public WindowEventSink() {
					m_OpenedWindows = new System.Collections.Generic.List<Window>();
				}
				protected override string Name { get { return "Window"; } }
				/// <summary>
				/// The last list element is the most recently pushed window; an empty list gives
				/// null.
				/// </summary>
				private Window PeekWindow() {
					if (m_OpenedWindows == null || m_OpenedWindows.Count == 0)
						return null;
					return m_OpenedWindows[m_OpenedWindows.Count - 1];
				}
				/// <summary>
				/// A window already in the list is moved to the end, so each window appears at most
				/// once and the end stays the newest.
				/// </summary>
				private void PushWindow(Window window) {
					if (window == null || m_OpenedWindows == null)
						return;
					if (m_OpenedWindows.Contains(window))
						m_OpenedWindows.Remove(window);
					m_OpenedWindows.Add(window);
				}
				private void RemoveWindow(Window window) {
					if (window == null || m_OpenedWindows == null)
						return;
					if (m_OpenedWindows.Contains(window))
						m_OpenedWindows.Remove(window);
				}
				/// <summary>
				/// Only designer, code, HTML code and HTML designer windows are tracked.
				/// </summary>
				private bool CanPushWindow(Window window) {
					return window != null && (SolriNex.Windows.IsDesigner(window) || SolriNex.Windows.IsCodeWindow(window) || SolriNex.Windows.IsHTMLCodeWindow(window) || SolriNex.Windows.IsHTMLDesigner(window));
				}
				private void CreateWindow(Window window) {
					// Window tracking runs only when the Visual Studio version is VS2010.
					if (window == null || !SolriNex.VSSettings.VersionIs(VisualStudioVersion.VS2010))
						return;
					if (CanPushWindow(window))
						PushWindow(window);
				}
				/// <summary>
				/// A newly focused window that qualifies moves to the top of the list.
				/// </summary>
				private void ActivateWindow(Window lostFocus, Window gotFocus) {
					if (gotFocus == null || !SolriNex.VSSettings.VersionIs(VisualStudioVersion.VS2010))
						return;
					if (CanPushWindow(gotFocus))
						PushWindow(gotFocus);
				}
				/// <summary>
				/// With the list [A, B, C], closing C removes it and raises WindowActivated with B
				/// as the window gaining focus and C as the one losing it; closing A only removes
				/// it and raises nothing.
				/// </summary>
				private void CloseWindow(Window window) {
					if (window == null || !SolriNex.VSSettings.VersionIs(VisualStudioVersion.VS2010))
						return;
					Window activeWindow = PeekWindow();
					if (activeWindow != window) {
						RemoveWindow(window);
						return;
					}
					RemoveWindow(window);
					Window nextWindow = PeekWindow();
					if (nextWindow != null)
						EventNexus.FireHandler(EventKey.WindowActivated, nextWindow, window);
				}
				private void ehWindowActivated(Window gotFocus, Window lostFocus) {
					// IDE window events are forwarded unchanged under their matching keys.
					EventNexus.FireHandler(EventKey.WindowActivated, gotFocus, lostFocus);
				}
				private void ehWindowClosing(Window window) {
					EventNexus.FireHandler(EventKey.WindowClosing, window);
				}
				private void ehWindowCreated(Window window) {
					EventNexus.FireHandler(EventKey.WindowCreated, window);
				}
				private void ehWindowMoved(Window window, int top, int left, int width, int height) {
					EventNexus.FireHandler(EventKey.WindowMoved, window, top, left, width, height);
				}
				/// <summary>
				/// Most-recently-activated order of tracked windows, used as a stack by the helpers
				/// above.
				/// </summary>
				private System.Collections.Generic.List<Window> m_OpenedWindows;
			}
			private class VSCoreSolutionEventSink : VSEventSink {
				/// <summary>
				/// Hooks the solution configuration events; Stop removes the same method groups, so
				/// a start and stop pair leaves no subscription behind.
				/// </summary>
				protected override void Start() {
					Manager.Solution.ActiveConfigurationChanged += ehActiveConfigurationChanged;
					Manager.Solution.ProjectConfigurationChanged += ehProjectConfigurationChanged;
				}
				protected override void Stop() {
					Manager.Solution.ActiveConfigurationChanged -= ehActiveConfigurationChanged;
					Manager.Solution.ProjectConfigurationChanged -= ehProjectConfigurationChanged;
				}
				protected override string Name { get { return "VSCore Solution"; } }
				private void ehActiveConfigurationChanged(string name) {
					// Active configuration changes go through OnSolutionConfigurationChanged with
					// a wrapped name, while project configuration changes go straight to
					// FireHandler.
					EventNexus.OnSolutionConfigurationChanged(new SolutionConfigurationChangedEventArgs(name));
				}
				private void ehProjectConfigurationChanged(EventsArgs.ProjectConfigurationChangedEventArgs ea) {
					EventNexus.FireHandler(SolriNexEventKey.ProjectConfigurationChanged, ea);
				}
			}
			#endregion // Event Sink Classes
		}
	}
}
