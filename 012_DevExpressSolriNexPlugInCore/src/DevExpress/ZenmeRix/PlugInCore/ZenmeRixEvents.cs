/*
 * Exposes a large set of IDE and ZenmeRix notifications as events on a component that can be
 * dropped on a designer. Each event's add and remove accessors pass the subscriber's delegate
 * straight to the matching event on EventNexus, so no handler is stored in this class. Alongside
 * each forward, AddHandler and RemoveHandler keep a per-delegate reference count in _Handlers,
 * shared across every event of the instance. On Dispose(true) that table is handed to
 * EventNexus.RemoveHandlers and then dropped. The Category and Description attributes only shape
 * how the events appear in a property grid, and ISupportInitialize calls are routed to overridable
 * hooks that do nothing by default.
 */
using System;
using System.Collections;
using System.ComponentModel;
using DevExpress.SolriNex.Core;

namespace DevExpress.ZenmeRix.PlugInCore
{

	#region ZenmeRixEvents Class
	/// <summary>
	/// ToolboxItem(true) offers the class as a toolbox item. When a component has a constructor
	/// taking IContainer, the Windows Forms designer generates a call to it, and the events below
	/// become editable in the property grid under their Category names.
	/// </summary>
	[ToolboxItem(true)]
	public class ZenmeRixEvents :
		CoreEventHub,
		ISupportInitialize
	{
		#region Instance Data
		/// <summary>
		/// Reference counts keyed by subscribed delegate, each value a boxed int: adds through any
		/// event of this instance minus removes. The field is null before the first subscription
		/// and again after the last count reaches zero, so readers must check for null. Delegate
		/// equality compares target and method, so two separately created delegates for the same
		/// method on the same object share one entry. Equal delegates subscribed to different
		/// events of the same delegate type also share one entry.
		/// </summary>
		Hashtable _Handlers;
		#endregion

		#region Construction

		/// <summary>
		/// Used by designer-generated code. With the standard Container, disposing the container
		/// disposes each component it holds, which runs the Dispose override below and passes the
		/// tracked handlers to the hub.
		/// </summary>
		public ZenmeRixEvents(IContainer container)
		{
			// A null container throws NullReferenceException here, before the component is
			// registered anywhere.
			container.Add(this);
		}

		/// <summary>
		/// Used when code creates the component directly. No container owns it then, so the caller
		/// must call Dispose itself for the tracked table to reach EventNexus.RemoveHandlers.
		/// </summary>
		public ZenmeRixEvents()
		{
		}
			
		#endregion
      
		#region Event Handler Tracking
		/// <summary>
		/// Releases this instance's bookkeeping before the base class cleans up. Only the table is
		/// handed on; what the hub does with the delegates and their counts is up to
		/// EventNexus.RemoveHandlers.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			// Only the explicit Dispose path touches _Handlers. In the standard pattern, the
			// disposing-false path runs during finalization, when other managed objects such as
			// the Hashtable may already be finalized.
			if(disposing)
			{
				// The table is null when nothing was ever subscribed or when every subscription
				// was removed again, and in both cases the hub is not called.
				if (_Handlers != null)
					EventNexus.RemoveHandlers(_Handlers);
				// Clearing the field makes a second Dispose skip the hub call. A subscription made
				// after Dispose would start a fresh table through AddHandler.
				_Handlers = null;
			}
			// The base class runs last, after the handlers have been passed to the hub.
			base.Dispose(disposing);
		}
		#endregion

		#region ISupportInitialize Implementation
		/// <summary>
		/// Explicit interface members keep BeginInit and EndInit off the public surface.
		/// Designer-generated initialization calls them through ISupportInitialize, around its
		/// property assignments and event wiring, and each call forwards to the protected virtual
		/// hook below.
		/// </summary>
		void ISupportInitialize.BeginInit() { BeginInit(); }
		void ISupportInitialize.EndInit() { EndInit(); }
		#endregion

		#region Overridables
		/// <summary>
		/// Empty by default, so subclasses can mark the start of initialization. Nothing here holds
		/// events back in that window: each subscription reaches EventNexus the moment its add
		/// accessor runs.
		/// </summary>
		protected virtual void BeginInit(){}
		/// <summary>
		/// Empty by default. An override is the place for setup that needs every designer-assigned
		/// handler in place, since EndInit follows all of them.
		/// </summary>
		protected virtual void EndInit(){}
		/// <summary>
		/// Records one more subscription of the delegate. Example: attaching handler h to BuildDone
		/// and then to BuildBegin, both BuildEventHandler, gives {h: 1} and then {h: 2}, while a
		/// different delegate gets its own entry of 1. A null value reaches Hashtable.ContainsKey,
		/// which throws ArgumentNullException, so the add accessor fails before anything is
		/// subscribed on EventNexus.
		/// </summary>
		private void AddHandler(object handler)
		{
			// The table is created lazily, so an instance without subscribers holds no table and
			// Dispose has nothing to pass on.
			if(_Handlers == null)
				_Handlers = new Hashtable();

			// For a delegate not seen before, the count is set to 1 and the method returns at
			// once, so the increment below only runs for keys already present.
			if(!_Handlers.ContainsKey(handler))
			{
				_Handlers.Add(handler, 1);
				return;
			}
			// The stored value is a boxed int, so the cast unboxes it; assigning through the
			// indexer replaces that box with the new count.
			int iCount = (int)_Handlers[handler];
			_Handlers[handler] = iCount+1;
		}

		/// <summary>
		/// Undoes one AddHandler. Example: with {h: 2}, removing h leaves {h: 1}; removing it again
		/// deletes the key and, since no entry is left, sets _Handlers back to null. Removing a
		/// delegate that was never tracked changes nothing here, yet the calling remove accessor
		/// still forwards the removal to EventNexus.
		/// </summary>
		private void RemoveHandler(object handler)
		{
			// No table means nothing was ever added, or every count has already dropped to zero.
			if(_Handlers == null) return;
			// Skips delegates never added through this instance. When the table exists, a null
			// value makes ContainsKey throw ArgumentNullException; when it does not exist, the
			// earlier return comes first.
			if(!_Handlers.ContainsKey(handler)) return;
			int iCount = (int)_Handlers[handler];
			// A count of 1 is the last outstanding subscription, so the key is removed rather than
			// left at zero. This keeps every stored count at 1 or more.
			if(iCount == 1)
			{
				_Handlers.Remove(handler);
				// Dropping an empty table restores the initial null state, which lets Dispose skip
				// the RemoveHandlers call.
				if(_Handlers.Count == 0)
					_Handlers = null;
			}
			else
				_Handlers[handler] = iCount - 1;
		}
		#endregion
      
		#region EventNexus Mapping
		// Category BUILD
		[Category("Build"), Description("Occurs before the solution builds, before a batch build begins, or just before a project begins to build.")]
		public event BuildEventHandler BuildBegin { add {AddHandler(value); EventNexus.BuildBegin += value;} remove{RemoveHandler(value); EventNexus.BuildBegin -= value;} }

		/// <summary>
		/// Every event in this region has the same shape. The add accessor counts the delegate with
		/// AddHandler and then subscribes it to the matching hub event, which mostly shares its
		/// name; the remove accessor uncounts it and unsubscribes it. There is no backing field
		/// here, so raising the events and the order handlers run in belong entirely to EventNexus.
		/// </summary>
		[Category("Build"), Description("Occurs after a solution build completes.")]
		public event BuildEventHandler BuildDone { add {AddHandler(value); EventNexus.BuildDone += value;} remove{RemoveHandler(value); EventNexus.BuildDone -= value;} }

		/// <summary>
		/// ProjectBuildBegin and ProjectBuildDone take their own delegate types. Delegates of
		/// different types never compare equal, so these handlers never share a tracking entry with
		/// a BuildEventHandler, even when they wrap the same method.
		/// </summary>
		[Category("Build"), Description("Occurs when a project configuration build begins.")]
		public event BuildProjectBeginHandler ProjectBuildBegin { add {AddHandler(value); EventNexus.ProjectBuildBegin += value;} remove{RemoveHandler(value); EventNexus.ProjectBuildBegin -= value;} }

		[Category("Build"), Description("Occurs after a project configuration build completes.")]
		public event BuildProjectDoneHandler ProjectBuildDone { add {AddHandler(value); EventNexus.ProjectBuildDone += value;} remove{RemoveHandler(value); EventNexus.ProjectBuildDone -= value;} }

		// Category COMMAND
		[Category("Commands"), Description("Occurs when a Visual Studio command is about to execute.")]
		public event CommandExecutingEventHandler CommandExecuting { add {AddHandler(value); EventNexus.CommandExecuting += value;} remove{RemoveHandler(value); EventNexus.CommandExecuting -= value;} }

		/// <summary>
		/// These two forward to the hub events of the same name. The obsolete BeforeExecuteCommand
		/// and AfterExecuteCommand at the end of this region attach to different hub events, so
		/// subscribing through both pairs creates two separate hub subscriptions.
		/// </summary>
		[Category("Commands"), Description("Occurs when Visual Studio command has been executed.")]
		public event CommandExecutedEventHandler CommandExecuted { add {AddHandler(value); EventNexus.CommandExecuted += value;} remove{RemoveHandler(value); EventNexus.CommandExecuted -= value;} }

		// Category DEBUGGER
		[Category("Debugger"), Description("Occurs whenever the current process, program, thread, or stack is changed.")]
		public event DebuggerContextChangedHandler DebuggerContextChanged { add {AddHandler(value); EventNexus.DebuggerContextChanged += value;} remove{RemoveHandler(value); EventNexus.DebuggerContextChanged -= value;} }

		/// <summary>
		/// AddHandler runs before the hub subscription in every add accessor. If the hub's add
		/// throws, the count here stays raised, and Dispose still passes that delegate to
		/// RemoveHandlers.
		/// </summary>
		[Category("Debugger"), Description("Occurs when the debugger enters break mode. This event is fired regardless of how break mode is established.")]
		public event DebuggerEnterBreakModeHandler DebuggerEnterBreakMode { add {AddHandler(value); EventNexus.DebuggerEnterBreakMode += value;} remove{RemoveHandler(value); EventNexus.DebuggerEnterBreakMode -= value;} }

		[Category("Debugger"), Description("Occurs when the debugger leaves run mode or debug mode. This event is fired whenever design mode is established after debugging.")]
		public event DebuggerEnterDesignModeHandler DebuggerEnterDesignMode { add {AddHandler(value); EventNexus.DebuggerEnterDesignMode += value;} remove{RemoveHandler(value); EventNexus.DebuggerEnterDesignMode -= value;} }

		[Category("Debugger"), Description("Occurs when entering run mode. This event may not fire when stepping. It is typically best used when you are updating the user interface.")]
		public event DebuggerEnterRunModeHandler DebuggerEnterRunMode { add {AddHandler(value); EventNexus.DebuggerEnterRunMode += value;} remove{RemoveHandler(value); EventNexus.DebuggerEnterRunMode -= value;} }

		/// <summary>
		/// The Description text is design-time metadata read by the property grid. Any order it
		/// mentions relative to break mode is set by whatever raises the hub events, not by this
		/// class.
		/// </summary>
		[Category("Debugger"), Description("Occurs before OnEnterBreakMode.")]
		public event DebuggerExceptionNotHandledHandler DebuggerExceptionNotHandled { add {AddHandler(value); EventNexus.DebuggerExceptionNotHandled += value;} remove{RemoveHandler(value); EventNexus.DebuggerExceptionNotHandled -= value;} }

		[Category("Debugger"), Description("Thrown before OnEnterBreakMode.")]
		public event DebuggerExceptionThrownHandler DebuggerExceptionThrown { add {AddHandler(value); EventNexus.DebuggerExceptionThrown += value;} remove{RemoveHandler(value); EventNexus.DebuggerExceptionThrown -= value;} }

		// Category WINDOW
		[Category("Window"), Description("Occurs when a window or document receives focus.")]
		public event WindowActivatedHandler WindowActivated { add {AddHandler(value); EventNexus.WindowActivated += value;} remove{RemoveHandler(value); EventNexus.WindowActivated -= value;} }

		/// <summary>
		/// WindowClosing and WindowCreated share WindowHandler. One method on one object attached
		/// to both ends with a count of 2 under a single key, and removing it from one event leaves
		/// 1.
		/// </summary>
		[Category("Window"), Description("Occurs when a window or document closes.")]
		public event WindowHandler WindowClosing { add {AddHandler(value); EventNexus.WindowClosing += value;} remove{RemoveHandler(value); EventNexus.WindowClosing -= value;} }

		[Category("Window"), Description("Occurs when a window is created or a document is opened.")]
		public event WindowHandler WindowCreated { add {AddHandler(value); EventNexus.WindowCreated += value;} remove{RemoveHandler(value); EventNexus.WindowCreated -= value;} }

		[Category("Window"), Description("Occurs when a window is moved.")]
		public event WindowMovedHandler WindowMoved { add {AddHandler(value); EventNexus.WindowMoved += value;} remove{RemoveHandler(value); EventNexus.WindowMoved -= value;} }

		// Category DOCUMENT
		[Category("Document"), Description("Occurs when a document is closing.")]
		public event DocumentEventHandler DocumentClosing { add {AddHandler(value); EventNexus.DocumentClosing += value;} remove{RemoveHandler(value); EventNexus.DocumentClosing -= value;} }

		/// <summary>
		/// The table does not record which event a count belongs to. Example: h attached to
		/// DocumentOpened and DocumentSaved has a count of 2; removing h from DocumentClosing,
		/// where it was never attached, still lowers the shared count to 1.
		/// </summary>
		[Category("Document"), Description("Occurs when a document is opened.")]
		public event DocumentEventHandler DocumentOpened { add {AddHandler(value); EventNexus.DocumentOpened += value;} remove{RemoveHandler(value); EventNexus.DocumentOpened -= value;} }

		[Category("Document"), Description("Occurs when a document is opening.")]
		public event DocumentOpeningEventHandler DocumentOpening { add {AddHandler(value); EventNexus.DocumentOpening += value;} remove{RemoveHandler(value); EventNexus.DocumentOpening -= value;} }

		[Category("Document"), Description("Occurs when a document is saved.")]
		public event DocumentEventHandler DocumentSaved { add {AddHandler(value); EventNexus.DocumentSaved += value;} remove{RemoveHandler(value); EventNexus.DocumentSaved -= value;} }

		[Category("Document"), Description("Occurs when a document is renamed.")]
		public event DocumentRenamedEventHandler DocumentRenamed { add {AddHandler(value); EventNexus.DocumentRenamed += value;} remove{RemoveHandler(value); EventNexus.DocumentRenamed -= value;} }

		[Category("Document"), Description("Occurs when a document is activated.")]
		public event DocumentEventHandler DocumentActivated { add {AddHandler(value); EventNexus.DocumentActivated += value;} remove{RemoveHandler(value); EventNexus.DocumentActivated -= value;} }

		[Category("Document"), Description("Occurs when a document is deactivated.")]
		public event DocumentEventHandler DocumentDeactivated { add {AddHandler(value); EventNexus.DocumentDeactivated += value;} remove{RemoveHandler(value); EventNexus.DocumentDeactivated -= value;} }

		/// <summary>
		/// These forward to hub events separate from DocumentActivated and DocumentDeactivated and
		/// take TextDocumentEventHandler, so they need handlers of that type rather than
		/// DocumentEventHandler.
		/// </summary>
		[Category("Document"), Description("Occurs when a document is activated.")]
		public event TextDocumentEventHandler TextDocumentActivated { add {AddHandler(value); EventNexus.TextDocumentActivated += value;} remove{RemoveHandler(value); EventNexus.TextDocumentActivated -= value;} }

		[Category("Document"), Description("Occurs when a document is deactivated.")]
		public event TextDocumentEventHandler TextDocumentDeactivated { add {AddHandler(value); EventNexus.TextDocumentDeactivated += value;} remove{RemoveHandler(value); EventNexus.TextDocumentDeactivated -= value;} }

		[Category("Document"), Description("Occurs when a document with a different source language is activated.")]
		public event DocumentLanguageChangedHandler DocumentLanguageChanged { add {AddHandler(value); EventNexus.DocumentLanguageChanged += value;} remove{RemoveHandler(value); EventNexus.DocumentLanguageChanged -= value;} }

		[Category("Document"), Description("Occurs when the file extension of a newly activated document is different from the file extension of the previously active document.")]
		public event DocumentExtensionChangedHandler DocumentExtensionChanged { add {AddHandler(value); EventNexus.DocumentExtensionChanged += value;} remove{RemoveHandler(value); EventNexus.DocumentExtensionChanged -= value;} }

		/// <summary>
		/// The Designer category groups these two separately in the property grid, although they
		/// sit in the document block here; Category affects only grid grouping.
		/// </summary>
		[Category("Designer"), Description("Occurs when a designer is deactivated.")]
		public event DesignerHandler DesignerDeactivated { add {AddHandler(value); EventNexus.DesignerDeactivated += value;} remove{RemoveHandler(value); EventNexus.DesignerDeactivated -= value;} }

		[Category("Designer"), Description("Occurs when a designer is activated.")]
		public event DesignerHandler DesignerActivated { add {AddHandler(value); EventNexus.DesignerActivated += value;} remove{RemoveHandler(value); EventNexus.DesignerActivated -= value;} }

		// Category PROJECT SELECTION
		[Category("Project Selection"), Description("Occurs when a selection in the Solution Explorer changes. This event is also fired when project files are renamed.")]
		public event DefaultHandler ProjectSelectionChange { add {AddHandler(value); EventNexus.ProjectSelectionChange += value;} remove{RemoveHandler(value); EventNexus.ProjectSelectionChange -= value;} }

		// Category SOLUTION
		[Category("Solution"), Description("Occurs immediately after closing a solution.")]
		public event DefaultHandler AfterClosingSolution { add {AddHandler(value); EventNexus.AfterSolutionClosing += value;} remove{RemoveHandler(value); EventNexus.AfterSolutionClosing -= value;} }

		/// <summary>
		/// The public name and the hub name differ here: BeforeClosingSolution attaches to
		/// EventNexus.BeforeSolutionClosing, just as AfterClosingSolution attaches to
		/// AfterSolutionClosing. A search for the hub event's name will not find this wrapper.
		/// </summary>
		[Category("Solution"), Description("Occurs immediately before closing a solution.")]
		public event DefaultHandler BeforeClosingSolution { add {AddHandler(value); EventNexus.BeforeSolutionClosing += value;} remove{RemoveHandler(value); EventNexus.BeforeSolutionClosing -= value;} }

		[Category("Solution"), Description("Occurs immediately after opening a solution or project.")]
		public event DefaultHandler SolutionOpened { add {AddHandler(value); EventNexus.SolutionOpened += value;} remove{RemoveHandler(value); EventNexus.SolutionOpened -= value;} }

		[Category("Solution"), Description("Occurs immediately after adding a project to the solution.")]
		public event ProjectHandler ProjectAdded { add {AddHandler(value); EventNexus.ProjectAdded += value;} remove{RemoveHandler(value); EventNexus.ProjectAdded -= value;} }

		[Category("Solution"), Description("Occurs immediately after removing a project from the solution.")]
		public event ProjectHandler ProjectRemoved { add {AddHandler(value); EventNexus.ProjectRemoved += value;} remove{RemoveHandler(value); EventNexus.ProjectRemoved -= value;} }

		[Category("Solution"), Description("Occurs immediately after renaming a project in the solution.")]
		public event ProjectRenamedHandler ProjectRenamed { add {AddHandler(value); EventNexus.ProjectRenamed += value;} remove{RemoveHandler(value); EventNexus.ProjectRenamed -= value;} }

		/// <summary>
		/// This event also maps to a differently named hub event, QuerySolutionClose, and uses
		/// QueryCloseHandler rather than DefaultHandler.
		/// </summary>
		[Category("Solution"), Description("Occurs before the BeforeClosingSolution event.")]
		public event QueryCloseHandler QueryCloseSolution { add {AddHandler(value); EventNexus.QuerySolutionClose += value;} remove{RemoveHandler(value); EventNexus.QuerySolutionClose -= value;} }

		[Category("Solution"), Description("Occurs after renaming a solution.")]
		public event RenamedHandler SolutionRenamed { add {AddHandler(value); EventNexus.SolutionRenamed += value;} remove{RemoveHandler(value); EventNexus.SolutionRenamed -= value;} }

		// Category DTE
		[Category("DTE"), Description("Occurs when the IDE mode changes (e.g., from Design mode to Debug mode).")]
		public event DTEModeChangedHandler ModeChanged { add {AddHandler(value); EventNexus.ModeChanged += value;} remove{RemoveHandler(value); EventNexus.ModeChanged -= value;} }

		/// <summary>
		/// BeginShutdown, MacrosRuntimeReset, StartupComplete and several later events all take
		/// DefaultHandler. One method attached to several of them builds up a single count equal to
		/// the number of those events.
		/// </summary>
		[Category("DTE"), Description("Occurs just before Visual Studio shuts down.")]
		public event DefaultHandler BeginShutdown { add {AddHandler(value); EventNexus.BeginShutdown += value;} remove{RemoveHandler(value); EventNexus.BeginShutdown -= value;} }

		[Category("DTE"), Description("Occurs when the macro runtime execution engine resets, clearing all global variable data and losing all event connections.")]
		public event DefaultHandler MacrosRuntimeReset { add {AddHandler(value); EventNexus.MacrosRuntimeReset += value;} remove{RemoveHandler(value); EventNexus.MacrosRuntimeReset -= value;} }

		[Category("DTE"), Description("Occurs after the host application completes its startup routines, provided that both the ZenmeRix and your add-in load at environment startup.")]
		public event DefaultHandler StartupComplete { add {AddHandler(value); EventNexus.StartupComplete += value;} remove{RemoveHandler(value); EventNexus.StartupComplete -= value;} }

		// Category FIND
		[Category("Find"), Description("Occurs after a Find-in-files with a results list operation completes.")]
		public event FindDoneHandler FindDone { add {AddHandler(value); EventNexus.FindDone += value;} remove{RemoveHandler(value); EventNexus.FindDone -= value;} }

		// Category MISC FILES
		[Category("Miscellaneous Files"), Description("Occurs immediately after you open a file that is not contained inside of any open projects.")]
		public event ProjectItemHandler MiscFileAdded { add {AddHandler(value); EventNexus.MiscFileAdded += value;} remove{RemoveHandler(value); EventNexus.MiscFileAdded -= value;} }

		[Category("Miscellaneous Files"), Description("Occurs immediately after you remove a file that is not contained inside of any open projects.")]
		public event ProjectItemHandler MiscFileRemoved { add {AddHandler(value); EventNexus.MiscFileRemoved += value;} remove{RemoveHandler(value); EventNexus.MiscFileRemoved -= value;} }

		[Category("Miscellaneous Files"), Description("Occurs immediately after you rename a file that is not contained inside of any open projects.")]
		public event ProjectItemRenamedHandler MiscFileRenamed { add {AddHandler(value); EventNexus.MiscFileRenamed += value;} remove{RemoveHandler(value); EventNexus.MiscFileRenamed -= value;} }

		// Category PROJECT ITEMS
		[Category("Project Items"), Description("Occurs immediately after you add an item to a project.")]
		public event ProjectItemHandler ProjectItemAdded { add {AddHandler(value); EventNexus.ProjectItemAdded += value;} remove{RemoveHandler(value); EventNexus.ProjectItemAdded -= value;} }

		[Category("Project Items"), Description("Occurs immediately after you remove an item from a project.")]
		public event ProjectItemHandler ProjectItemRemoved { add {AddHandler(value); EventNexus.ProjectItemRemoved += value;} remove{RemoveHandler(value); EventNexus.ProjectItemRemoved -= value;} }

		[Category("Project Items"), Description("Occurs immediately after you rename an item in a project.")]
		public event ProjectItemRenamedHandler ProjectItemRenamed { add {AddHandler(value); EventNexus.ProjectItemRenamed += value;} remove{RemoveHandler(value); EventNexus.ProjectItemRenamed -= value;} }

		// Category SOLUTION ITEMS
		[Category("Solution Items"), Description("Occurs immediately after you add a solution item to the solution.")]
		public event ProjectItemHandler SolutionItemAdded { add {AddHandler(value); EventNexus.SolutionItemAdded += value;} remove{RemoveHandler(value); EventNexus.SolutionItemAdded -= value;} }

		[Category("Solution Items"), Description("Occurs immediately after you remove a solution item from the solution.")]
		public event ProjectItemHandler SolutionItemRemoved { add {AddHandler(value); EventNexus.SolutionItemRemoved += value;} remove{RemoveHandler(value); EventNexus.SolutionItemRemoved -= value;} }

		[Category("Solution Items"), Description("Occurs immediately after you rename a solution item in the solution.")]
		public event ProjectItemRenamedHandler SolutionItemRenamed { add {AddHandler(value); EventNexus.SolutionItemRenamed += value;} remove{RemoveHandler(value); EventNexus.SolutionItemRenamed -= value;} }

		// Category SOLUTION CONFIGURATION
		[Category("Solution"), Description("Occurs after changing the solution configuration.")]
		public event SolutionConfigurationChangedEventHandler SolutionConfigurationChanged { add {AddHandler(value); EventNexus.SolutionConfigurationChanged += value;} remove{RemoveHandler(value); EventNexus.SolutionConfigurationChanged -= value;} }

		// Category ZENMERIX
		[Category("ZenmeRix"), Description("Occurs when ZenmeRix options have changed.")]
		public event OptionsChangedEventHandler OptionsChanged { add {AddHandler(value); EventNexus.OptionsChanged += value;} remove{RemoveHandler(value); EventNexus.OptionsChanged -= value;} }

		[Category("ZenmeRix"), Description("Occurs before ZenmeRix is about to parse a file.")]
		public event BeforeParseEventHandler BeforeParse { add {AddHandler(value); EventNexus.BeforeParse += value;} remove{RemoveHandler(value); EventNexus.BeforeParse -= value;} }

		[Category("ZenmeRix"), Description("Occurs after the ZenmeRix parses a file.")]
		public event AfterParseEventHandler AfterParse { add {AddHandler(value); EventNexus.AfterParse += value;} remove{RemoveHandler(value); EventNexus.AfterParse -= value;} }

		[Category("ZenmeRix"), Description("Occurs when ZenmeRix finishes parsing a file that has redefined conditional comilation sybols.")]
		public event AfterPreprocessMacroEventHandler AfterPreprocessMacro { add {AddHandler(value); EventNexus.AfterPreprocessMacro += value;} remove{RemoveHandler(value); EventNexus.AfterPreprocessMacro -= value;} }

		[Category("ZenmeRix"), Description("Occurs when a feature that displays an ActionHint is invoked. This event will fire even if the ActionHint is disabled.")]
		public event FeatureInvokedEventHandler FeatureInvoked { add {AddHandler(value); EventNexus.FeatureInvoked += value;} remove{RemoveHandler(value); EventNexus.FeatureInvoked -= value;} }

		// Category EDITOR
		[Category("Editor"), Description("Occurs when the mouse double-clicks in the editor.")]
		public event EditorMouseEventHandler EditorMouseDoubleClick { add {AddHandler(value); EventNexus.EditorMouseDoubleClick += value;} remove{RemoveHandler(value); EventNexus.EditorMouseDoubleClick -= value;} }

		[Category("Editor"), Description("Occurs when the mouse enters the editor.")]
		public event EditorEventHandler EditorMouseEnter { add {AddHandler(value); EventNexus.EditorMouseEnter += value;} remove{RemoveHandler(value); EventNexus.EditorMouseEnter -= value;} }

		[Category("Editor"), Description("Occurs when the mouse leaves the editor.")]
		public event EditorEventHandler EditorMouseLeave { add {AddHandler(value); EventNexus.EditorMouseLeave += value;} remove{RemoveHandler(value); EventNexus.EditorMouseLeave -= value;} }

		[Category("Editor"), Description("Occurs when the mouse is hovering in the editor.")]
		public event EditorEventHandler EditorMouseHover { add {AddHandler(value); EventNexus.EditorMouseHover += value;} remove{RemoveHandler(value); EventNexus.EditorMouseHover -= value;} }

		[Category("Editor"), Description("Occurs when the mouse is down in the editor.")]
		public event EditorMouseEventHandler EditorMouseDown { add {AddHandler(value); EventNexus.EditorMouseDown += value;} remove{RemoveHandler(value); EventNexus.EditorMouseDown -= value;} }

		[Category("Editor"), Description("Occurs when the mouse is up in the editor.")]
		public event EditorMouseEventHandler EditorMouseUp { add {AddHandler(value); EventNexus.EditorMouseUp += value;} remove{RemoveHandler(value); EventNexus.EditorMouseUp -= value;} }

		[Category("Editor"), Description("Occurs when the mouse is moved in the editor. This event only fires if the editor has focus. It will not fire if the VS menu system is active (e.g., the editor context menu is up or a VS 2005 smart tag is active).")]
		public event EditorMouseEventHandler EditorMouseMove { add {AddHandler(value); EventNexus.EditorMouseMove += value;} remove{RemoveHandler(value); EventNexus.EditorMouseMove -= value;} }

		[Category("Editor"), Description("Occurs when the mouse wheel is moved in the editor.")]
		public event EditorMouseEventHandler EditorMouseWheel { add {AddHandler(value); EventNexus.EditorMouseWheel += value;} remove{RemoveHandler(value); EventNexus.EditorMouseWheel -= value;} }

		[Category("Editor"), Description("Occurs when a character being typed in the editor has been cancelled by another plug-in.")]
		public event EditorCharacterCancelledEventHandler EditorCharacterCancelled { add {AddHandler(value); EventNexus.EditorCharacterCancelled += value;} remove{RemoveHandler(value); EventNexus.EditorCharacterCancelled -= value;} }

		[Category("Editor"), Description("Occurs when a character is being typed in the editor.")]
		public event EditorCharacterTypingEventHandler EditorCharacterTyping { add {AddHandler(value); EventNexus.EditorCharacterTyping += value;} remove{RemoveHandler(value); EventNexus.EditorCharacterTyping -= value;} }

		[Category("Editor"), Description("Occurs when a character is typed in the editor.")]
		public event EditorCharacterTypedEventHandler EditorCharacterTyped { add {AddHandler(value); EventNexus.EditorCharacterTyped += value;} remove{RemoveHandler(value); EventNexus.EditorCharacterTyped -= value;} }

		[Category("Editor"), Description("Occurs when the context menu is about to be displayed in the editor.")]
		public event EditorContextMenuShowingEventHandler EditorContextMenuShowing { add {AddHandler(value); EventNexus.EditorContextMenuShowing += value;} remove{RemoveHandler(value); EventNexus.EditorContextMenuShowing -= value;} }

		[Category("Editor"), Description("Occurs when the user changes the editor font.")]
		public event SimpleEventHandler EditorFontChanged { add {AddHandler(value); EventNexus.EditorFontChanged += value;} remove{RemoveHandler(value); EventNexus.EditorFontChanged -= value;} }

		[Category("Editor"), Description("Occurs when the editor initially becomes idle, and is subsequently called at repeated intervals until the editor returns to an active state.")]
		public event EditorIdleEventHandler EditorIdle { add {AddHandler(value); EventNexus.EditorIdle += value;} remove{RemoveHandler(value); EventNexus.EditorIdle -= value;} }

		[Category("Editor"), Description("Occurs when the Visual Studio remaps the lines visible in editor. This happens when a region is expanded or collapsed, word wrapping is enabled or a file is opened in the editor.")]
		public event EditorMappingChangedEventHandler EditorMappingChanged { add {AddHandler(value); EventNexus.EditorMappingChanged += value;} remove{RemoveHandler(value); EventNexus.EditorMappingChanged -= value;} }

		/// <summary>
		/// EditorPaintBackground, EditorPaint and EditorPaintForeground share
		/// EditorPaintEventHandler and forward to the hub events of the same names. The hub decides
		/// which runs first; the Description text only states that order for the grid.
		/// </summary>
		[Category("Editor"), Description("Occurs when the editor is painting, called before the EditorPaint event, used for low-priority screen adornments that can be overlapped by higher priority adornments.")]
		public event EditorPaintEventHandler EditorPaintBackground { add {AddHandler(value); EventNexus.EditorPaintBackground += value;} remove{RemoveHandler(value); EventNexus.EditorPaintBackground -= value;} }

		[Category("Editor"), Description("Occurs when the editor is painting.")]
		public event EditorPaintEventHandler EditorPaint { add {AddHandler(value); EventNexus.EditorPaint += value;} remove{RemoveHandler(value); EventNexus.EditorPaint -= value;} }

		[Category("Editor"), Description("Occurs when the editor is painting, called once for each language element in the text view.")]
		public event EditorPaintLanguageElementEventHandler EditorPaintLanguageElement { add {AddHandler(value); EventNexus.EditorPaintLanguageElement += value;} remove{RemoveHandler(value); EventNexus.EditorPaintLanguageElement -= value;} }

		[Category("Editor"), Description("Occurs when the editor is painting, called once for each string in the text view.")]
		public event EditorPaintLanguageElementEventHandler EditorPaintString { add {AddHandler(value); EventNexus.EditorPaintString += value;} remove{RemoveHandler(value); EventNexus.EditorPaintString -= value;} }

		[Category("Editor"), Description("Occurs when the editor is painting, called once for each comment in the text view.")]
		public event EditorPaintLanguageElementEventHandler EditorPaintComment { add {AddHandler(value); EventNexus.EditorPaintComment += value;} remove{RemoveHandler(value); EventNexus.EditorPaintComment -= value;} }

		[Category("Editor"), Description("Occurs when the editor is painting, called once for each XML Doc comment in the text view.")]
		public event EditorPaintLanguageElementEventHandler EditorPaintXmlDocComment { add {AddHandler(value); EventNexus.EditorPaintXmlDocComment += value;} remove{RemoveHandler(value); EventNexus.EditorPaintXmlDocComment -= value;} }

		[Category("Editor"), Description("Occurs when the editor is painting, called after the EditorPaint event, used for high-priority screen adornments that should not be obscurred by other adornments.")]
		public event EditorPaintEventHandler EditorPaintForeground { add {AddHandler(value); EventNexus.EditorPaintForeground += value;} remove{RemoveHandler(value); EventNexus.EditorPaintForeground -= value;} }

		[Category("Editor"), Description("Occurs when the editor is scrolled.")]
		public event EditorScrolledEventHandler EditorScrolled { add {AddHandler(value); EventNexus.EditorScrolled += value;} remove{RemoveHandler(value); EventNexus.EditorScrolled -= value;} }

		/// <summary>
		/// This is the only event in this block with a Category but no Description, so the property
		/// grid shows an empty description for it.
		/// </summary>
		[Category("Editor")]
		public event EditorSetCursorEventHandler EditorSetCursor { add {AddHandler(value); EventNexus.EditorSetCursor += value;} remove{RemoveHandler(value); EventNexus.EditorSetCursor -= value;} }

		[Category("Editor"), Description("Occurs before Visual Studio paints a TextView. If your plug-in paints entirely over an area of the view, you can handle this event to block out the area that will be painted. This will prevent Visual Studio from painting in areas you reserve.")]
		public event EditorValidateClipRegionEventHandler EditorValidateClipRegion { add {AddHandler(value); EventNexus.EditorValidateClipRegion += value;} remove{RemoveHandler(value); EventNexus.EditorValidateClipRegion -= value;} }

		[Category("Editor"), Description("Occurs before Visual Studio paints a TextView, called once for each LanguageElement in view. If your plug-in paints entirely over an area of the view that corresponds to a LanguageElement, you can handle this event to block out the area that will be painted. This will prevent Visual Studio from painting in areas you reserve.")]
		public event EditorValidateLanguageElementClipRegionEventHandler EditorValidateLanguageElementClipRegion { add {AddHandler(value); EventNexus.EditorValidateLanguageElementClipRegion += value;} remove{RemoveHandler(value); EventNexus.EditorValidateLanguageElementClipRegion -= value;} }

		[Category("Editor"), Description("Occurs when the intellisense is activated in the editor.")]
		public event DefaultHandler IntellisenseActivated { add {AddHandler(value); EventNexus.IntellisenseActivated += value;} remove{RemoveHandler(value); EventNexus.IntellisenseActivated -= value;} }

		[Category("Editor"), Description("Occurs when the intellisense is deactivated in the editor.")]
		public event DefaultHandler IntellisenseDeactivated { add {AddHandler(value); EventNexus.IntellisenseDeactivated += value;} remove{RemoveHandler(value); EventNexus.IntellisenseDeactivated -= value;} }

		[Category("Editor"), Description("Occurs when the tip window is activated in the editor.")]
		public event DefaultHandler TipWindowActivated { add {AddHandler(value); EventNexus.TipWindowActivated += value;} remove{RemoveHandler(value); EventNexus.TipWindowActivated -= value;} }

		[Category("Editor"), Description("Occurs when the tip window is deactivated in the editor.")]
		public event DefaultHandler TipWindowDeactivated { add {AddHandler(value); EventNexus.TipWindowDeactivated += value;} remove{RemoveHandler(value); EventNexus.TipWindowDeactivated -= value;} }

		[Category("Editor"), Description("Occurs when any text is changed in the editor.")]
		public event TextChangedEventHandler TextChanged { add {AddHandler(value); EventNexus.TextChanged += value;} remove{RemoveHandler(value); EventNexus.TextChanged -= value;} }

		/// <summary>
		/// The public name and the hub name differ: LineChangesCommitted attaches to
		/// EventNexus.LineChanged, and its handler type is LineChangedHandler.
		/// </summary>
		[Category("Editor"), Description("Occurs when line changes are committed (e.g., Enter key is pressed or the cursor moves away from the line that was modified).")]
		public event LineChangedHandler LineChangesCommitted { add {AddHandler(value); EventNexus.LineChanged += value;} remove{RemoveHandler(value); EventNexus.LineChanged -= value;} }

		[Category("Editor"), Description("Occurs when focus is set to a text view.")]
		public event TextViewHandler TextViewActivated { add {AddHandler(value); EventNexus.TextViewActivated += value;} remove{RemoveHandler(value); EventNexus.TextViewActivated -= value;} }

		[Category("Editor"), Description("Occurs when focus is removed from a text view.")]
		public event TextViewHandler TextViewDeactivated { add {AddHandler(value); EventNexus.TextViewDeactivated += value;} remove{RemoveHandler(value); EventNexus.TextViewDeactivated -= value;} }

		[Category("Editor"), Description("Occurs when the line number or column changes in the active file. Also occurs when a file is activated.")]
		public event CaretMovedEventHandler CaretMoved { add {AddHandler(value); EventNexus.CaretMoved += value;} remove{RemoveHandler(value); EventNexus.CaretMoved -= value;} }

		[Category("Editor"), Description("Occurs when the TextDocument.Set method is called, indicating code has been programmatically added, replaced, or deleted in the editor.")]
		public event DocumentSetTextEventHandler DocumentSetText { add {AddHandler(value); EventNexus.DocumentSetText += value;} remove{RemoveHandler(value); EventNexus.DocumentSetText -= value;} }

		[Category("Editor"), Description("Occurs when the selection changes in the active file. Also occurs when a file is activated.")]
		public event SelectionChangedEventHandler SelectionChanged { add {AddHandler(value); EventNexus.SelectionChanged += value;} remove{RemoveHandler(value); EventNexus.SelectionChanged -= value;} }

		[Category("Editor"), Description("Occurs when the editor is being decorated.")]
		public event DecorateEditorEventHandler DecorateEditor { add {AddHandler(value); EventNexus.DecorateEditor += value;} remove{RemoveHandler(value); EventNexus.DecorateEditor -= value;} }

		[Category("Editor"), Description("Occurs when language elements are being decorated, called once for each language element in the text view.")]
		public event DecorateLanguageElementEventHandler DecorateLanguageElement { add {AddHandler(value); EventNexus.DecorateLanguageElement += value;} remove{RemoveHandler(value); EventNexus.DecorateLanguageElement -= value;} }

		[Category("Editor"), Description("Occurs when smart tag is about to be shown.")]
		public event SmartTagShowingEventHandler SmartTagShowing { add {AddHandler(value); EventNexus.SmartTagShowing += value;} remove{RemoveHandler(value); EventNexus.SmartTagShowing -= value;} }

		[Category("Editor"), Description("Occurs when smart tag is about to be hidden.")]
		public event SmartTagHidingEventHandler SmartTagHiding { add {AddHandler(value); EventNexus.SmartTagHiding += value;} remove{RemoveHandler(value); EventNexus.SmartTagHiding -= value;} }

		[Category("Editor"), Description("Occurs when smart tag menu is about to be hidden.")]
		public event SmartTagMenuHidingEventHandler SmartTagMenuHiding { add {AddHandler(value); EventNexus.SmartTagMenuHiding += value;} remove{RemoveHandler(value); EventNexus.SmartTagMenuHiding -= value;} }

		// Category MARKERS
		[Category("Markers"), Description("Occurs when a marker is dropped.")]
		public event MarkerEventHandler MarkerDropped { add {AddHandler(value); EventNexus.MarkerDropped += value;} remove{RemoveHandler(value); EventNexus.MarkerDropped -= value;} }

		[Category("Markers"), Description("Occurs when a marker is collected.")]
		public event MarkerEventHandler MarkerCollected { add {AddHandler(value); EventNexus.MarkerCollected += value;} remove{RemoveHandler(value); EventNexus.MarkerCollected -= value;} }

		// Category PROJECT
		[Category("Project"), Description("Occurs when a reference is added to a project.")]
		public event ReferenceEventHandler ReferenceAdded { add {AddHandler(value); EventNexus.ReferenceAdded += value;} remove{RemoveHandler(value); EventNexus.ReferenceAdded -= value;} }

		[Category("Project"), Description("Occurs when a project reference is changed.")]
		public event ReferenceEventHandler ReferenceChanged { add {AddHandler(value); EventNexus.ReferenceChanged += value;} remove{RemoveHandler(value); EventNexus.ReferenceChanged -= value;} }

		[Category("Project"), Description("Occurs when a reference is removed from a project.")]
		public event ReferenceEventHandler ReferenceRemoved { add {AddHandler(value); EventNexus.ReferenceRemoved += value;} remove{RemoveHandler(value); EventNexus.ReferenceRemoved -= value;} }

		[Category("Project"), Description("Occurs when an import is added to a project.")]
		public event ImportEventHandler ImportAdded { add {AddHandler(value); EventNexus.ImportAdded += value;} remove{RemoveHandler(value); EventNexus.ImportAdded -= value;} }

		[Category("Project"), Description("Occurs when an import is removed from a project.")]
		public event ImportEventHandler ImportRemoved { add {AddHandler(value); EventNexus.ImportRemoved += value;} remove{RemoveHandler(value); EventNexus.ImportRemoved -= value;} }

		// Category EDITOR
		[Category("Editor"), Description("Occurs when the caret moves into a different language element (e.g., try block, for-loop, method, property, class, etc.).")]
		public event LanguageElementActivatedEventHandler LanguageElementActivated { add {AddHandler(value); EventNexus.LanguageElementActivated += value;} remove{RemoveHandler(value); EventNexus.LanguageElementActivated -= value;} }

		[Category("ZenmeRix"), Description("Occurs when a hinting or discoverability plug-in requests a list of available shortcuts for the current context. If you would like your plug-in to participate in this discoverability, handle this event and add the Actions that are available.")]
		public event GetAvailableShortcutsEventHandler GetAvailableShortcuts { add {AddHandler(value); EventNexus.GetAvailableShortcuts += value;} remove{RemoveHandler(value); EventNexus.GetAvailableShortcuts -= value;} }

		[Category("ZenmeRix"), Description("Occurs when a member popup menu appears. Handlers may add custom menu items to participate on this special menu.")]
		public event PopupMemberMenuEventHandler PopupMemberMenu { add {AddHandler(value); EventNexus.PopupMemberMenu += value;} remove{RemoveHandler(value); EventNexus.PopupMemberMenu -= value;} }

		/// <summary>
		/// These three carry no Category, Description or Browsable attribute, so a property grid
		/// lists them under its default Misc group with no description. Subscription and tracking
		/// work exactly as for the other events.
		/// </summary>
		public event LinkedIdentifierEventHandler LinkedIdentifierActivated { add {AddHandler(value); EventNexus.LinkedIdentifierActivated += value;} remove{RemoveHandler(value); EventNexus.LinkedIdentifierActivated -= value;} }

		public event LinkedIdentifierEventHandler LinkedIdentifierDeactivated { add {AddHandler(value); EventNexus.LinkedIdentifierDeactivated += value;} remove{RemoveHandler(value); EventNexus.LinkedIdentifierDeactivated -= value;} }

		/// <summary>
		/// The three linked-identifier events share LinkedIdentifierEventHandler, so one method on
		/// one object attached to all three holds a count of 3 under one key.
		/// </summary>
		public event LinkedIdentifierEventHandler LinkedIdentifierChanged { add {AddHandler(value); EventNexus.LinkedIdentifierChanged += value;} remove{RemoveHandler(value); EventNexus.LinkedIdentifierChanged -= value;} }

		// Category KEYS
		[Category("IDE"), Description("Occurs when a key is pressed in the IDE.")]
		public event KeyPressedEventHandler KeyPressed { add {AddHandler(value); EventNexus.KeyPressed += value;} remove{RemoveHandler(value); EventNexus.KeyPressed -= value;} }

		// Category VS
		[Category("IDE"), Description("Occurs immediately after Visual Studio .NET becomes active.")]
		public event DefaultHandler VisualStudioActivated { add {AddHandler(value); EventNexus.VisualStudioActivated += value;} remove{RemoveHandler(value); EventNexus.VisualStudioActivated -= value;} }

		[Category("IDE"), Description("Occurs immediately after Visual Studio .NET becomes inactive.")]
		public event DefaultHandler VisualStudioDeactivated { add {AddHandler(value); EventNexus.VisualStudioDeactivated += value;} remove{RemoveHandler(value); EventNexus.VisualStudioDeactivated -= value;} }

		// Category SYSTEM
		[Category("System"), Description("Occurs when data is cut or copied to the clipboard.")]
		public event ClipboardChangedEventHandler ClipboardChanged { add {AddHandler(value); EventNexus.ClipboardChanged += value;} remove{RemoveHandler(value); EventNexus.ClipboardChanged -= value;} }

		// Category UNDO & REDO
		[Category("Undo & Redo"), Description("Occurs immediately before undo is about to execute.")]
		public event UndoExecutingEventHandler UndoExecuting { add {AddHandler(value); EventNexus.UndoExecuting += value;} remove{RemoveHandler(value); EventNexus.UndoExecuting -= value;} }

		[Category("Undo & Redo"), Description("Occurs immediately after undo is executed.")]
		public event UndoExecutedEventHandler UndoExecuted { add {AddHandler(value); EventNexus.UndoExecuted += value;} remove{RemoveHandler(value); EventNexus.UndoExecuted -= value;} }

		[Category("Undo & Redo"), Description("Occurs immediately before redo is about to execute.")]
		public event RedoExecutingEventHandler RedoExecuting { add {AddHandler(value); EventNexus.RedoExecuting += value;} remove{RemoveHandler(value); EventNexus.RedoExecuting -= value;} }

		[Category("Undo & Redo"), Description("Occurs immediately after redo is executed.")]
		public event RedoExecutedEventHandler RedoExecuted { add {AddHandler(value); EventNexus.RedoExecuted += value;} remove{RemoveHandler(value); EventNexus.RedoExecuted -= value;} }

		// Category OPTIONS
		[Category("Options"), Description("Occurs immediately after the Visual Studio options for a language have changed.")]
		public event LanguageOptionsChangedEventHandler LanguageOptionsChanged { add {AddHandler(value); EventNexus.LanguageOptionsChanged += value;} remove{RemoveHandler(value); EventNexus.LanguageOptionsChanged -= value;} }

		// Category COMMAND
		[Category("Command"), Description("Occurs before an IDE command is executed."), Browsable(false), EditorBrowsable(EditorBrowsableState.Never), Obsolete("Use CommandExecuting")]
		public event BeforeExecuteEventHandler BeforeExecuteCommand { add {AddHandler(value); EventNexus.BeforeCommandExecute += value;} remove{RemoveHandler(value); EventNexus.BeforeCommandExecute -= value;} }

		/// <summary>
		/// Browsable(false) hides these two from the property grid, EditorBrowsable(Never) hides
		/// them from IntelliSense, and Obsolete makes the compiler warn at each subscription in
		/// code. They still forward, to EventNexus.BeforeCommandExecute and AfterCommandExecute,
		/// and still count in the table, so existing subscriptions still reach the hub.
		/// </summary>
		[Category("Command"), Description("Occurs after an IDE command is executed."), Browsable(false), EditorBrowsable(EditorBrowsableState.Never), Obsolete("Use CommandExecuted")]
		public event AfterExecuteEventHandler AfterExecuteCommand { add {AddHandler(value); EventNexus.AfterCommandExecute += value;} remove{RemoveHandler(value); EventNexus.AfterCommandExecute -= value;} }

		#endregion

	}
	#endregion
}
