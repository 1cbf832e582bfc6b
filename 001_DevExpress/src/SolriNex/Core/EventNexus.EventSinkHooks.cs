/*
 * Supplies the Start and Stop bodies of the event sinks that VSEventManager enables and disables.
 * Start takes one event object from the host's automation Events, keeps it in the sink's field and
 * attaches the sink's handlers. Stop returns at once when that field is null; otherwise it
 * detaches the same handlers and clears the field. The Enabled setter calls these only when the
 * state changes, so a sink is hooked at most once at a time. ProjectItemEventSink keeps one event
 * object per language in a table, and WindowEventSink attaches tracking handlers beside its relay
 * handlers.
 */
using System;
using System.Collections;
using EnvDTE;

namespace DevExpress.SolriNex.Core {
  public static partial class EventNexus {
		/// <summary>
		/// Each sink hooks its handlers (named after the host's events) on the automation model's
		/// event object when it starts, and unhooks the same handlers when it stops.
		/// </summary>
		private partial class VSEventManager {
			/// <summary>
			/// This is read anew on every access, so each Start asks the application object for its
			/// current Events; anything thrown here surfaces inside Start, where InnerStart logs
			/// and swallows it.
			/// </summary>
			private static Events HostEvents {
				get { return SolriNex.ApplicationObject.Events; }
			}
			private partial class BuildEventSink {
				protected override void Start() {
					// The event object is kept in the field so that Stop removes the handlers from
					// the very object they were added to. Every sink below follows the same
					// pattern.
					m_BuildEvents = HostEvents.BuildEvents;
					m_BuildEvents.OnBuildBegin += ehOnBuildBegin;
					m_BuildEvents.OnBuildDone += ehOnBuildDone;
					m_BuildEvents.OnBuildProjConfigBegin += ehOnBuildProjConfigBegin;
					m_BuildEvents.OnBuildProjConfigDone += ehOnBuildProjConfigDone;
				}
				protected override void Stop() {
					// A null field means Start never stored an object or Stop already ran, so
					// there is nothing to detach.
					if (m_BuildEvents == null)
						return;
					m_BuildEvents.OnBuildBegin -= ehOnBuildBegin;
					m_BuildEvents.OnBuildDone -= ehOnBuildDone;
					m_BuildEvents.OnBuildProjConfigBegin -= ehOnBuildProjConfigBegin;
					m_BuildEvents.OnBuildProjConfigDone -= ehOnBuildProjConfigDone;
					// Clearing the field makes a repeated Stop a no-op, and it lets the next Start
					// fetch a fresh event object.
					m_BuildEvents = null;
				}
			}
			private partial class CommandEventSink {
				/// <summary>
				/// The empty group and id 0 select every command.
				/// </summary>
				protected override void Start() {
					m_CommandEvents = HostEvents.get_CommandEvents("{00000000-0000-0000-0000-000000000000}", 0);
					// Both handlers hang on the single object kept in m_CommandEvents, and Stop
					// detaches both from it.
					m_CommandEvents.BeforeExecute += ehBeforeExecute;
					m_CommandEvents.AfterExecute += ehAfterExecute;
				}
				protected override void Stop() {
					if (m_CommandEvents == null)
						return;
					m_CommandEvents.BeforeExecute -= ehBeforeExecute;
					m_CommandEvents.AfterExecute -= ehAfterExecute;
					m_CommandEvents = null;
				}
			}
			private partial class DebuggerEventSink {
				protected override void Start() {
					m_DebuggerEvents = HostEvents.DebuggerEvents;
					m_DebuggerEvents.OnContextChanged += ehOnContextChanged;
					m_DebuggerEvents.OnEnterBreakMode += ehOnEnterBreakMode;
					m_DebuggerEvents.OnEnterDesignMode += ehOnEnterDesignMode;
					m_DebuggerEvents.OnEnterRunMode += ehOnEnterRunMode;
					m_DebuggerEvents.OnExceptionNotHandled += ehOnExceptionNotHandled;
					m_DebuggerEvents.OnExceptionThrown += ehOnExceptionThrown;
				}
				protected override void Stop() {
					if (m_DebuggerEvents == null)
						return;
					m_DebuggerEvents.OnContextChanged -= ehOnContextChanged;
					m_DebuggerEvents.OnEnterBreakMode -= ehOnEnterBreakMode;
					m_DebuggerEvents.OnEnterDesignMode -= ehOnEnterDesignMode;
					m_DebuggerEvents.OnEnterRunMode -= ehOnEnterRunMode;
					m_DebuggerEvents.OnExceptionNotHandled -= ehOnExceptionNotHandled;
					m_DebuggerEvents.OnExceptionThrown -= ehOnExceptionThrown;
					m_DebuggerEvents = null;
				}
			}
			private partial class DocumentEventSink {
				protected override void Start() {
					// Passing null asks for the events of every document rather than of one.
					m_DocumentEvents = HostEvents.get_DocumentEvents(null);
					m_DocumentEvents.DocumentClosing += ehDocumentClosing;
					m_DocumentEvents.DocumentOpened += ehDocumentOpened;
					m_DocumentEvents.DocumentOpening += ehDocumentOpening;
					m_DocumentEvents.DocumentSaved += ehDocumentSaved;
				}
				/// <summary>
				/// This mirrors Start handler for handler, so a handler added to Start without a
				/// matching removal here would stay attached after the sink is disabled.
				/// </summary>
				protected override void Stop() {
					if (m_DocumentEvents == null)
						return;
					m_DocumentEvents.DocumentClosing -= ehDocumentClosing;
					m_DocumentEvents.DocumentOpened -= ehDocumentOpened;
					m_DocumentEvents.DocumentOpening -= ehDocumentOpening;
					m_DocumentEvents.DocumentSaved -= ehDocumentSaved;
					m_DocumentEvents = null;
				}
			}
			private partial class DTEEventSink {
				protected override void Start() {
					m_DTEEvents = HostEvents.DTEEvents;
					m_DTEEvents.ModeChanged += ehModeChanged;
					m_DTEEvents.OnBeginShutdown += ehOnBeginShutdown;
					m_DTEEvents.OnMacrosRuntimeReset += ehOnMacrosRuntimeReset;
					m_DTEEvents.OnStartupComplete += ehOnStartupComplete;
				}
				protected override void Stop() {
					if (m_DTEEvents == null)
						return;
					m_DTEEvents.ModeChanged -= ehModeChanged;
					m_DTEEvents.OnBeginShutdown -= ehOnBeginShutdown;
					m_DTEEvents.OnMacrosRuntimeReset -= ehOnMacrosRuntimeReset;
					m_DTEEvents.OnStartupComplete -= ehOnStartupComplete;
					m_DTEEvents = null;
				}
			}
			private partial class FindEventSink {
				protected override void Start() {
					m_FindEvents = HostEvents.FindEvents;
					m_FindEvents.FindDone += ehFindDone;
				}
				protected override void Stop() {
					if (m_FindEvents == null)
						return;
					m_FindEvents.FindDone -= ehFindDone;
					m_FindEvents = null;
				}
			}
			private partial class MiscellaneousFileEventSink {
				protected override void Start() {
					m_MiscellaneousFilesEvents = HostEvents.MiscFilesEvents;
					m_MiscellaneousFilesEvents.ItemAdded += ehItemAdded;
					m_MiscellaneousFilesEvents.ItemRemoved += ehItemRemoved;
					m_MiscellaneousFilesEvents.ItemRenamed += ehItemRenamed;
				}
				protected override void Stop() {
					if (m_MiscellaneousFilesEvents == null)
						return;
					m_MiscellaneousFilesEvents.ItemAdded -= ehItemAdded;
					m_MiscellaneousFilesEvents.ItemRemoved -= ehItemRemoved;
					m_MiscellaneousFilesEvents.ItemRenamed -= ehItemRenamed;
					m_MiscellaneousFilesEvents = null;
				}
			}
			private partial class OutputWindowEventSink {
				protected override void Start() {
					m_OutputWindowEvents = HostEvents.get_OutputWindowEvents(string.Empty);
					m_OutputWindowEvents.PaneAdded += ehPaneAdded;
					m_OutputWindowEvents.PaneClearing += ehPaneClearing;
					m_OutputWindowEvents.PaneUpdated += ehPaneUpdated;
				}
				protected override void Stop() {
					if (m_OutputWindowEvents == null)
						return;
					m_OutputWindowEvents.PaneAdded -= ehPaneAdded;
					m_OutputWindowEvents.PaneClearing -= ehPaneClearing;
					m_OutputWindowEvents.PaneUpdated -= ehPaneUpdated;
					m_OutputWindowEvents = null;
				}
			}
			private partial class ProjectItemEventSink {
				/// <summary>
				/// A language whose project item events the host does not have is skipped.
				/// </summary>
				private void AddProjectItemEvents(string eventsName, string languageName) {
					// GetObject looks the event object up by name, and the as cast turns a missing
					// or differently typed object into null.
					ProjectItemsEvents events = HostEvents.GetObject(eventsName) as ProjectItemsEvents;
					if (events == null) {
						DevExpress.SolriNex.Diagnostics.Events.Log.SendMsg("No project item events for {0}.", languageName);
						// Returning here skips only this language, and Start goes on with the next
						// AddProjectItemEvents call.
						return;
					}
					events.ItemAdded += ehItemAdded;
					events.ItemRemoved += ehItemRemoved;
					events.ItemRenamed += ehItemRenamed;
					// Stop unhooks only the objects stored in this table, so an object is recorded
					// here once its handlers are attached.
					m_ProjectItemEventsTable[eventsName] = events;
				}
				protected override void Stop() {
					// The table is null when Start has not run since the last Stop.
					if (m_ProjectItemEventsTable == null)
						return;
					foreach (ProjectItemsEvents events in m_ProjectItemEventsTable.Values) {
						events.ItemAdded -= ehItemAdded;
						events.ItemRemoved -= ehItemRemoved;
						events.ItemRenamed -= ehItemRenamed;
					}
					// Dropping the table makes a repeated Stop a no-op, and Start builds a new
					// one.
					m_ProjectItemEventsTable = null;
				}
			}
			private partial class SelectionEventSink {
				protected override void Start() {
					m_SelectionEvents = HostEvents.SelectionEvents;
					m_SelectionEvents.OnChange += ehOnChange;
				}
				protected override void Stop() {
					if (m_SelectionEvents == null)
						return;
					m_SelectionEvents.OnChange -= ehOnChange;
					m_SelectionEvents = null;
				}
			}
			private partial class SolutionEventSink {
				protected override void Start() {
					// Eight handlers are attached here, and Stop removes the same eight.
					m_SolutionEvents = HostEvents.SolutionEvents;
					m_SolutionEvents.AfterClosing += ehAfterClosing;
					m_SolutionEvents.BeforeClosing += ehBeforeClosing;
					m_SolutionEvents.Opened += ehOpened;
					m_SolutionEvents.ProjectAdded += ehProjectAdded;
					m_SolutionEvents.ProjectRemoved += ehProjectRemoved;
					m_SolutionEvents.ProjectRenamed += ehProjectRenamed;
					m_SolutionEvents.QueryCloseSolution += ehQueryCloseSolution;
					m_SolutionEvents.Renamed += ehRenamed;
				}
				protected override void Stop() {
					if (m_SolutionEvents == null)
						return;
					m_SolutionEvents.AfterClosing -= ehAfterClosing;
					m_SolutionEvents.BeforeClosing -= ehBeforeClosing;
					m_SolutionEvents.Opened -= ehOpened;
					m_SolutionEvents.ProjectAdded -= ehProjectAdded;
					m_SolutionEvents.ProjectRemoved -= ehProjectRemoved;
					m_SolutionEvents.ProjectRenamed -= ehProjectRenamed;
					m_SolutionEvents.QueryCloseSolution -= ehQueryCloseSolution;
					m_SolutionEvents.Renamed -= ehRenamed;
					m_SolutionEvents = null;
				}
			}
			private partial class SolutionItemEventSink {
				protected override void Start() {
					m_SolutionItemEvents = HostEvents.SolutionItemsEvents;
					m_SolutionItemEvents.ItemAdded += ehItemAdded;
					m_SolutionItemEvents.ItemRemoved += ehItemRemoved;
					m_SolutionItemEvents.ItemRenamed += ehItemRenamed;
				}
				protected override void Stop() {
					if (m_SolutionItemEvents == null)
						return;
					m_SolutionItemEvents.ItemAdded -= ehItemAdded;
					m_SolutionItemEvents.ItemRemoved -= ehItemRemoved;
					m_SolutionItemEvents.ItemRenamed -= ehItemRenamed;
					m_SolutionItemEvents = null;
				}
			}
			private partial class TextEditorEventSink {
				protected override void Start() {
					// A null filter asks for line changes in every text document.
					m_TextEditorEvents = HostEvents.get_TextEditorEvents(null);
					m_TextEditorEvents.LineChanged += ehLineChanged;
				}
				protected override void Stop() {
					if (m_TextEditorEvents == null)
						return;
					m_TextEditorEvents.LineChanged -= ehLineChanged;
					m_TextEditorEvents = null;
				}
			}
			private partial class WindowEventSink {
				/// <summary>
				/// Besides passing the host's window events on, the sink keeps its list of opened
				/// code and designer windows (CreateWindow, ActivateWindow, CloseWindow).
				/// </summary>
				protected override void Start() {
					// A null filter asks for the events of every window.
					m_WindowEvents = HostEvents.get_WindowEvents(null);
					m_WindowEvents.WindowActivated += ehWindowActivated;
					// WindowActivated, WindowClosing and WindowCreated each get a second handler
					// next to the relay handler to keep the list of opened windows up to date, and
					// Stop must remove both handlers of each pair.
					m_WindowEvents.WindowActivated += ehTrackWindowActivated;
					m_WindowEvents.WindowClosing += ehWindowClosing;
					// CloseWindow can itself fire WindowActivated for the tracked window beneath
					// the closing one.
					m_WindowEvents.WindowClosing += CloseWindow;
					m_WindowEvents.WindowCreated += ehWindowCreated;
					m_WindowEvents.WindowCreated += CreateWindow;
					m_WindowEvents.WindowMoved += ehWindowMoved;
				}
				protected override void Stop() {
					if (m_WindowEvents == null)
						return;
					m_WindowEvents.WindowActivated -= ehWindowActivated;
					m_WindowEvents.WindowActivated -= ehTrackWindowActivated;
					m_WindowEvents.WindowClosing -= ehWindowClosing;
					m_WindowEvents.WindowClosing -= CloseWindow;
					m_WindowEvents.WindowCreated -= ehWindowCreated;
					m_WindowEvents.WindowCreated -= CreateWindow;
					m_WindowEvents.WindowMoved -= ehWindowMoved;
					m_WindowEvents = null;
				}
				/// <summary>
				/// The host passes the window gaining focus first, while ActivateWindow takes the
				/// window losing focus first, so this adapter swaps the two arguments.
				/// </summary>
				private void ehTrackWindowActivated(Window gotFocus, Window lostFocus) {
					ActivateWindow(lostFocus, gotFocus);
				}
			}
		}
  }
}
