/*
 * Routes editor, document, designer and IDE notifications to registered delegates through a static
 * table with one slot per event. Start sizes the table from the two event enums, and the
 * AddHandler and RemoveHandler families maintain a list of delegates in each slot. The On...
 * methods call FireHandler, which runs a slot's delegates in order through ExecuteHandler (timing
 * and profiling), logs any exception and goes on, and can stop early when a boolean Cancel
 * property on an argument turns true. Before firing or querying an event, TriggerDemand tells the
 * loader engine about it once per Start. Nothing registers or fires before Start or after Stop,
 * and nothing fires while Lock's counter is positive.
 */
using System;
using EnvDTE;
using System.Reflection;
using System.ComponentModel;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Diagnostics.Events;
using System.Collections;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.PlugInCore;
using DevExpress.Utils;
using System.Runtime.CompilerServices;
using System.Threading;
using DevExpress.ZenmeRix.TextBuffers;
using System.Drawing;
using DevExpress.ZenmeRix.Editor;

namespace DevExpress.SolriNex.Core
{
	public static partial class EventNexus
	{
		/// <summary>
		/// Automation object; set by Start and cleared by Stop.
		/// </summary>
		private static EnvDTE.DTE g_DTE;
		/// <summary>
		/// Guards every registration, firing and query; true only between Start and Stop.
		/// </summary>
		private static bool g_Started;

		/// <summary>
		/// One slot per event. Slots 0 to _SolriNexEventKeyCount-1 hold SolriNexEventKey events,
		/// and EventKey events follow after them. For example, with 50 SolriNexEventKey names,
		/// EventKey value 3 is stored at slot 53. A slot is null when nothing is registered.
		/// </summary>
		private static ArrayList[]	_Handlers;
		/// <summary>
		/// Warning threshold in milliseconds for each slot, indexed like _Handlers; -1 means the
		/// event is not timed.
		/// </summary>
		private static int[]		_EventTiming;
		/// <summary>
		/// Per slot, -1 until the loader engine has been told the event is demanded, then 1; Start
		/// resets every entry to -1.
		/// </summary>
		private static int[]		_DemandTriggered;
		/// <summary>
		/// Name counts of the two enums. Indexing by (int)key assumes each enum's values run from 0
		/// to its name count minus one.
		/// </summary>
		private static int			_EventKeyCount;
		private static int			_SolriNexEventKeyCount;
		private static int			_TotalEventCount;

		/// <summary>
		/// Created by Start; EnsureVSEventGroup forwards to it, and Stop disables all of its groups
		/// before dropping it.
		/// </summary>
		private static VSEventManager	g_VSEventManager;
		/// <summary>
		/// Nesting counter driven by Lock and Unlock; FireHandler runs no handlers while it is
		/// above zero.
		/// </summary>
		private static int				_LockCount;
		/// <summary>
		/// Read through the TextChangedFiring property.
		/// </summary>
		private static bool				_TextChangedFiring;

		private static bool				g_LogVsCommands;

		// Ensure that specific types of VSEvents are enabled
		private static void EnsureVSEventGroup(VSEventGroup group)
		{
			// Before Start the manager does not exist, so the request is dropped, not queued for
			// later.
			if (!g_Started)
				return;
			g_VSEventManager.EnsureEventGroup(group);
		}

		/// <summary>
		/// A null name throws, an empty name does nothing, and any other name is parsed
		/// case-insensitively; a name that matches no VSEventGroup member makes Enum.Parse throw
		/// ArgumentException.
		/// </summary>
		public static void EnsureVSEventGroup(string eventGroup)
		{
			if (eventGroup == null)
				throw new ArgumentNullException("eventGroup");
			if (eventGroup == String.Empty)
				return;
			VSEventGroup vsEventGroup = (VSEventGroup)Enum.Parse(typeof(VSEventGroup), eventGroup, true);
			EnsureVSEventGroup(vsEventGroup);
		}

		// Invoke an event handler
		private static void InvokeHandler(int key, Delegate method, object[] args)
		{
			// The key is the raw slot index cast to SolriNexEventKey, so these cases can match
			// only slots in the first region. Delegates registered for these keys must be exactly
			// the cast delegate type, or an InvalidCastException is thrown and logged by
			// FireHandler.
			switch ((SolriNexEventKey)key)
			{
				case SolriNexEventKey.EditorPaintLanguageElement:
				case SolriNexEventKey.EditorPaintString:
				case SolriNexEventKey.EditorPaintComment:
				case SolriNexEventKey.EditorPaintXmlDocComment:
					((EditorPaintLanguageElementEventHandler)method)((EditorPaintLanguageElementEventArgs)args[0]);
					break;
				case SolriNexEventKey.EditorValidateLanguageElementClipRegion:
					((EditorValidateLanguageElementClipRegionEventHandler)method)((EditorValidateLanguageElementClipRegionEventArgs)args[0]);
					break;
				case SolriNexEventKey.EditorValidateClipRegion:
					((EditorValidateClipRegionEventHandler)method)((EditorValidateClipRegionEventArgs)args[0]);
					break;
				case SolriNexEventKey.EditorPaintForeground:
				case SolriNexEventKey.EditorPaintBackground:
					((EditorPaintEventHandler)method)((EditorPaintEventArgs)args[0]);
					break;
				default:
					// DynamicInvoke passes args as the parameter list and wraps anything the
					// handler throws in TargetInvocationException. When args is null, only a
					// parameterless delegate can be called; any other delegate throws, and
					// FireHandler logs it.
					method.DynamicInvoke(args);
					break;
			}
		}

		private static void InvokeHandlerAndProfile(int key, Delegate method, params object[] args)
		{
			// A profiling task is opened only when the profiler asks for this event. If the
			// handler throws, EndTask still runs.
			IProfilingTask task = SolriNex.Profiling.NeedProfileEvent((SolriNexEventKey)key) ? SolriNex.Profiling.Task("Event handler: " + GetMethodName(method)) : null;
			try
			{
				InvokeHandler(key, method, args);
			}
			finally
			{
				if (task != null)
					SolriNex.Profiling.EndTask(task);
			}
		}

		// Execute a default or timed Event Handler
		private static void ExecuteHandler(int key, Delegate method, params object[] args)
		{
			// Untimed events skip the clock reads. For a timed event with an interval of 100, a
			// handler measured at 150 ms logs a warning and one measured at 80 ms does not.
			// DateTime.Now has coarse resolution, and the measured span includes the profiling
			// work.
			if (!IsEventTimed(key))
			{
				InvokeHandlerAndProfile(key, method, args);
				return;
			}
			DateTime start = DateTime.Now;
			InvokeHandlerAndProfile(key, method, args);
			TimeSpan duration = DateTime.Now - start;
			if (duration.TotalMilliseconds > GetEventTimingInterval(key))
				Log.SendWarning("{0} took {1} to fire this handler: {2}", key, duration, GetMethodName(method));
		}

		/// <summary>
		/// Builds "PlugIn.Method" from the two parts, or returns whichever part is not empty. For
		/// example, a handler on a sited component named Foo with method OnPaint gives
		/// "Foo.OnPaint".
		/// </summary>
		private static string GetMethodName(Delegate handler)
		{
			MethodInfo method = handler.Method;
			string methodName = string.Empty;
			if (method != null)
				methodName = method.Name;
			string plugInName = GetPlugInName(handler);
			if (plugInName != string.Empty)
			{
				if (methodName != string.Empty)
					methodName = plugInName + "." + methodName;
				else
					methodName = plugInName;
			}
			return methodName;
		}

		/// <summary>
		/// A delegate with no target (a static method) gives an empty name. A sited component gives
		/// its site name, and any other target gives its type's full name.
		/// </summary>
		private static string GetPlugInName(Delegate handler)
		{
			object target = handler.Target;
			if (target == null)
				return "";
			IComponent component = target as IComponent;
			if (component != null && component.Site != null)
				return component.Site.Name;
			else
				return target.GetType().FullName;
		}

		// Add an event handler
		internal static void AddHandler(EventKey key, Delegate handler)
		{
			// EventKey values are stored after all SolriNexEventKey slots.
			AddHandler((int)key + _SolriNexEventKeyCount, handler);
			// The loader engine is told of the event even when the table did not take the handler,
			// for example before Start.
			if (SolriNex.LoaderEngine != null)
				SolriNex.LoaderEngine.RegisterEvent(key.ToString());
		}

		/// <summary>
		/// Same as the overload above, but the loader engine also gets the VS event group name for
		/// this event.
		/// </summary>
		internal static void AddHandler(EventKey key, VSEventGroup eventGroup, Delegate handler)
		{
			AddHandler((int)key + _SolriNexEventKeyCount, handler);
			if (SolriNex.LoaderEngine != null)
				SolriNex.LoaderEngine.RegisterEvent(key.ToString(), eventGroup.ToString());
		}

		internal static void AddHandler(SolriNexEventKey key, Delegate handler)
		{
			AddHandler((int)key, handler);
			if (SolriNex.LoaderEngine != null)
				SolriNex.LoaderEngine.RegisterEvent(key.ToString());
		}

		internal static void AddHandler(SolriNexEventKey key, VSEventGroup eventGroup, Delegate handler)
		{
			AddHandler((int)key, handler);
			if (SolriNex.LoaderEngine != null)
				SolriNex.LoaderEngine.RegisterEvent(key.ToString(), eventGroup.ToString());
		}

		/// <summary>
		/// The slot's list is created on first use. Duplicates are allowed, so a delegate added
		/// twice runs twice per firing and needs two RemoveHandler calls. Before Start this does
		/// nothing.
		/// </summary>
		private static void AddHandler(int key, Delegate handler)
		{
			if (!g_Started)
				return;
			if (_Handlers == null)
				return;
			ArrayList handlers = _Handlers[key];
			if (handlers == null)
			{
				handlers = new ArrayList();
				_Handlers[key] = handlers;
			}
			handlers.Add(handler);
		}

		// Fire an event handler
		internal static void FireHandler(EventKey key)
		{
			// Each keyed overload demands the event, converts the key to its slot index and then
			// dispatches. The forms without arguments pass null args.
			TriggerDemand(key);
			FireHandler((int)key + _SolriNexEventKeyCount, null);
		}
		internal static void FireHandler(SolriNexEventKey key)
		{
			TriggerDemand(key);
			FireHandler((int)key, null);
		}
		private static void FireHandler(int key)
		{
			FireHandler(key, null);
		}
		internal static void FireHandler(EventKey key, params object[] args)
		{
			TriggerDemand(key);
			FireHandler((int)key + _SolriNexEventKeyCount, args);
		}
		internal static void FireHandler(SolriNexEventKey key, params object[] args)
		{
			TriggerDemand(key);
			FireHandler((int)key, args);
		}
		private static void FireHandler(int key, params object[] args)
		{
			// No cancel property is given, so every handler in the slot runs.
			FireHandler(key, null, -1, args);
		}

		/// <summary>
		/// Returns true only when a handler set the cancel flag; every other path returns false,
		/// including when nothing is registered.
		/// </summary>
		private static bool FireHandler(int key, PropertyInfo cancelProperty, int cancelArgIndex, params object[] args)
		{
			if (!g_Started)
				return false;
			if (_LockCount > 0)
				return false;
			if (_Handlers == null)
				return false;
			ArrayList handlers = _Handlers[key];
			if (handlers == null)
				return false;
			// The list is re-read on every pass, so a handler that adds a delegate to this slot
			// appends it and it runs later in the same firing.
			int i = 0;
			while (i < handlers.Count)
			{
				Delegate curHandler = (Delegate)handlers[i];
				try
				{
					ExecuteHandler(key, curHandler, args);
					// After each handler, the Cancel property of args[cancelArgIndex] is read.
					// True skips the remaining handlers.
					if (cancelProperty != null && (bool)cancelProperty.GetValue(args[cancelArgIndex], null))
						return true;
				}
				catch (Exception ex)
				{
					// The inner exception is logged when present, which unwraps DynamicInvoke's
					// TargetInvocationException. A failing handler does not stop the handlers
					// after it.
					Log.SendException(String.Format("Problem firing event: {0} ({1})", GetMethodName(curHandler), key), ex.InnerException ?? ex);
				}
				// The index moves on only if the current delegate still sits at i. If a handler
				// removed itself or an earlier entry, the next delegate has shifted into i and
				// runs next. For example, [A,B,C] where A removes itself becomes [B,C],
				// handlers[0] is B, i stays 0 and B runs.
				if ( i < handlers.Count && object.ReferenceEquals( curHandler, handlers[ i ] ) )
					i++;
			}
			return false;
		}

		/// <summary>
		/// Returns true when a handler set the named boolean property on args[cancelArgIndex] to
		/// true.
		/// </summary>
		internal static bool FireHandler(EventKey key, int cancelArgIndex, string cancelPropertyName, params object[] args)
		{
			TriggerDemand(key);
			return FireHandler((int)key + _SolriNexEventKeyCount, cancelArgIndex, cancelPropertyName, args);
		}
		internal static bool FireHandler(SolriNexEventKey key, int cancelArgIndex, string cancelPropertyName, params object[] args)
		{
			TriggerDemand(key);
			return FireHandler((int)key, cancelArgIndex, cancelPropertyName, args);
		}
		/// <summary>
		/// Finds the cancel property by name on the runtime type of args[cancelArgIndex] and
		/// requires a readable bool. Any validation failure, including a null argument at that
		/// index, is logged and returns false without running any handler. The reflection lookup is
		/// repeated on every call.
		/// </summary>
		private static bool FireHandler(int key, int cancelArgIndex, string cancelPropertyName, params object[] args)
		{
			if (!g_Started)
				return false;
			if (_LockCount > 0)
				return false;
			try
			{
				if (args == null)
					throw new ArgumentNullException("args");
				if (cancelArgIndex < 0 || cancelArgIndex >= args.Length)
					throw new ArgumentOutOfRangeException("cancelArgIndex", cancelArgIndex, "cancelArgIndex is out of range.");
				Type cancelPropertyOwnerType = args[cancelArgIndex].GetType();
				PropertyInfo cancelProperty = cancelPropertyOwnerType.GetProperty(cancelPropertyName);
				if (cancelProperty == null)
					throw new ArgumentException(String.Format("The argument represented by cancelArgIndex ({0}) doesn't support a property called '{1}'", cancelArgIndex, cancelPropertyName));
				if (cancelProperty.PropertyType != typeof(bool))
					throw new ArgumentException(String.Format("The property, '{0}', is not of type System.Boolean.", cancelPropertyName));
				if (!cancelProperty.CanRead)
					throw new ArgumentException(String.Format("The property, '{0}', can not be read.", cancelPropertyName));
				return FireHandler(key, cancelProperty, cancelArgIndex, args);
			}
			catch (Exception ex)
			{
				Log.SendException(ex);
				return false;
			}
		}

		private static void TriggerDemand(EventKey key)
		{
			// Before Start or after Stop the array is null, so nothing is demanded.
			if (_DemandTriggered == null)
				return;
			if (_DemandTriggered[(int)key + _SolriNexEventKeyCount] != -1)
				return;
			// As in the SolriNexEventKey overload, the event is marked only if a loader engine
			// existed, so the demand is retried on later calls until one is available.
			if (TriggerDemand(key.ToString()))
				_DemandTriggered[(int)key + _SolriNexEventKeyCount] = 1;
		}
		private static void TriggerDemand(SolriNexEventKey key)
		{
			if (_DemandTriggered == null)
				return;
			if (_DemandTriggered[(int)key] != -1)
				return;
			if(TriggerDemand(key.ToString()))
				_DemandTriggered[(int)key] = 1;
		}
		/// <summary>
		/// Passes the enum member name to the loader engine and reports whether an engine was there
		/// to receive it.
		/// </summary>
		private static bool TriggerDemand(string name)
		{
			if (SolriNex.LoaderEngine != null)
			{
				SolriNex.LoaderEngine.DemandEvent(name);
				return true;
			}
			return false;
		}

		// Determine if handlers exist
		internal static bool HandlerAssigned(EventKey key)
		{
			// Querying counts as demand: the loader engine is told of the event even if no handler
			// is registered.
			TriggerDemand(key);
			return HandlerAssigned((int)key + _SolriNexEventKeyCount);
		}
		internal static bool HandlerAssigned(SolriNexEventKey key)
		{
			TriggerDemand(key);
			return HandlerAssigned((int)key);
		}
		private static bool HandlerAssigned(int key)
		{
			if (!g_Started)
				return false;
			if (_Handlers == null)
				return false;
			// True when the slot holds a list. RemoveHandler sets the slot back to null when its
			// last delegate is removed.
			return _Handlers[key] != null;
		}

		// Remove an event handler
		internal static void RemoveHandler(EventKey key, Delegate handler)
		{
			RemoveHandler((int)key + _SolriNexEventKeyCount, handler);
		}
		internal static void RemoveHandler(SolriNexEventKey key, Delegate handler)
		{
			RemoveHandler((int)key, handler);
		}
		/// <summary>
		/// Searches from the end and removes only the last matching entry. The Delegate == operator
		/// compares target and method, so a newly built delegate for the same method and object
		/// matches.
		/// </summary>
		private static void RemoveHandler(int key, Delegate handler)
		{
			if (!g_Started)
				return;
			if (_Handlers == null)
				return; // We might be getting called from Form.Dispose
			ArrayList handlers = _Handlers[key];
			if (handlers != null)
			{
				for (int i = handlers.Count - 1; i >= 0; i--)
				{
					if ((Delegate)handlers[i] == handler)
					{
						handlers.RemoveAt(i);
						if (handlers.Count == 0)
							_Handlers[key] = null;
						break;
					}
				}
			}
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void Lock()
		{
			// Lock and Unlock must be called in pairs. Events fired while locked are dropped, not
			// replayed on Unlock.
			_LockCount++;
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void Unlock()
		{
			_LockCount--;
		}

		#region Internal methods
		/// <summary>
		/// Synchronized on a static method locks on the type, so this cannot overlap with Stop. A
		/// second Start without Stop throws.
		/// </summary>
		[MethodImpl(MethodImplOptions.Synchronized)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void Start(DTE applicationObject)
		{
			if (applicationObject == null)
				throw new ArgumentNullException("applicationObject");
			if (g_Started)
				throw new InvalidOperationException("Cannot start EventNexus because it is already started.");
			g_DTE = applicationObject;

			// Build event table
			string[] eventKeys = Enum.GetNames(typeof(EventKey));
			_EventKeyCount = eventKeys.Length;
			string[] plugInEventKeys = Enum.GetNames(typeof(SolriNexEventKey));
			_SolriNexEventKeyCount = plugInEventKeys.Length;
			_TotalEventCount = _EventKeyCount + _SolriNexEventKeyCount;
			_Handlers = new ArrayList[_TotalEventCount];
			_EventTiming = new int[_TotalEventCount];
			_DemandTriggered = new int[_TotalEventCount];
			// -1 marks every slot as untimed and not yet demanded.
			for (int i = 0; i < _TotalEventCount; i++)
			{
				_EventTiming[i] = -1;
				_DemandTriggered[i] = -1;
			}

			g_VSEventManager = new VSEventManager();
			// The flag is set only after the table and manager exist, because every other method
			// checks it before using them.
			g_Started = true;
			Log.SendMsg("EventNexus started.");
		}

		/// <summary>
		/// Disables the manager's event groups and drops the whole table. Registrations and timing
		/// intervals do not survive a later Start, which builds a new table.
		/// </summary>
		[MethodImpl(MethodImplOptions.Synchronized)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void Stop()
		{
			if (!g_Started)
				throw new InvalidOperationException("Cannot stop EventNexus because it is already stopped.");
			g_VSEventManager.DisableAll();
			g_VSEventManager = null;
			_Handlers = null;
			_EventTiming = null;
			_DemandTriggered = null;
			g_DTE = null;
			g_Started = false;
			Log.SendMsg("EventNexus stopped.");
		}

		/// <summary>
		/// Removes every delegate whose Target is this same object, by reference, in all slots,
		/// including duplicates. Passing null removes delegates to static methods.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void RemoveHandlers(object target)
		{
			if (!g_Started)
				return;
			if (_Handlers == null)
				return; // We might be getting called from Form.Dispose
			foreach (ArrayList handlers in _Handlers)
			{
				if (handlers != null)
				{
					for (int i = handlers.Count - 1; i >= 0; i--)
					{
						if (((Delegate)handlers[i]).Target == target)
							handlers.RemoveAt(i);
					}
				}
			}
		}

		/// <summary>
		/// The hashtable's keys are matched against the registered delegates using the delegates'
		/// own equality and hash code, so a delegate with the same target and method matches;
		/// values are ignored. A null table does nothing.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void RemoveHandlers(Hashtable handlers)
		{
			if (!g_Started)
				return;
			if (_Handlers == null)
				return; // We might be getting called from Form.Dispose
			if (handlers == null)
				return;
			foreach (ArrayList handlerList in _Handlers)
			{
				if (handlerList != null)
				{
					for (int i = handlerList.Count - 1; i >= 0; i--)
					{
						if (handlers.ContainsKey(handlerList[i]))
							handlerList.RemoveAt(i);
					}
				}
			}
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public static bool IsEventTimed(int key)
		{
			if (_EventTiming == null)
				return false;
			// The key is a raw table index, so EventKey values must already be offset by
			// _SolriNexEventKeyCount.
			return _EventTiming[key] != -1;
		}
		/// <summary>
		/// Returns -1 for an untimed slot or when not started. As with IsEventTimed, the key is a
		/// raw slot index with no bounds check.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static int GetEventTimingInterval(int key)
		{
			if (_EventTiming == null)
				return -1;
			return _EventTiming[key];
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void SetEventTimingInterval(int key, int interval)
		{
			if (_EventTiming == null)
				return;
			_EventTiming[key] = interval;
		}

		/// <summary>
		/// True while at least one Lock call is still waiting for its Unlock.
		/// </summary>
		public static bool IsLocked
		{
			get { return _LockCount > 0; }
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static bool IsStarted
		{
			get { return g_Started; }
		}
		public static bool TextChangedFiring
		{
			get { return _TextChangedFiring; }
		}
		public static bool LogVsCommands
		{
			get { return g_LogVsCommands; }
			set { g_LogVsCommands = value; }
		}
		#endregion

		#region Event firing methods

		internal static void OnCaretMoved(CaretMovedEventArgs ea)
		{
			FireHandler(SolriNexEventKey.CaretMoved, ea);
		}

		internal static void OnDocumentTextSet(DocumentSetTextEventArgs ea)
		{
			FireHandler(SolriNexEventKey.DocumentSetText, ea);
		}

		internal static void OnSelectionChanged(SelectionChangedEventArgs ea)
		{
			FireHandler(SolriNexEventKey.SelectionChanged, ea);
		}


		internal static void OnClipboardChanged(ClipboardChangedEventArgs ea)
		{
			FireHandler(SolriNexEventKey.ClipboardChanged, ea);
		}


		internal static void OnCreateTile (CreateTileEventArgs e)
		{
			FireHandler (SolriNexEventKey.CreateTile, e);
		}
		internal static void OnDesignerActivated (EnvDTE.Window aWindow, System.ComponentModel.Design.IDesignerHost aDesignerHost)
		{
			FireHandler(SolriNexEventKey.DesignerActivated, aWindow, aDesignerHost);
		}

		internal static void OnDesignerClosing(EnvDTE.Window aWindow, System.ComponentModel.Design.IDesignerHost aDesignerHost)
		{
			FireHandler(SolriNexEventKey.DesignerClosing, aWindow, aDesignerHost);
		}

		internal static void OnDesignerCreated(EnvDTE.Window aWindow, System.ComponentModel.Design.IDesignerHost aDesignerHost)
		{
			FireHandler(SolriNexEventKey.DesignerCreated, aWindow, aDesignerHost);
		}
		
		internal static void OnDesignerDeactivated(EnvDTE.Window aWindow, System.ComponentModel.Design.IDesignerHost aDesignerHost)
		{
			FireHandler(SolriNexEventKey.DesignerDeactivated, aWindow, aDesignerHost);
		}

		/// <summary>
		/// A null document is ignored. The internal events fire before the public ones, so internal
		/// subscribers see the activation first. The same argument objects are shared by the paired
		/// events, and the text-document events fire only for TextDocument instances.
		/// </summary>
		internal static void OnDocumentActivated(Document document)
		{
			if (document == null)
				return;
			DocumentEventArgs documentEventArgs = new DocumentEventArgs(document);
			TextDocumentEventArgs textDocumentEventArgs = null;
			bool isTextDocument = document is TextDocument;
			if (isTextDocument)
				textDocumentEventArgs = new TextDocumentEventArgs((TextDocument)document);
			FireHandler(SolriNexEventKey.InternalDocumentActivated, documentEventArgs);
			if (isTextDocument)
				FireHandler(SolriNexEventKey.InternalTextDocumentActivated, textDocumentEventArgs);
			FireHandler(SolriNexEventKey.DocumentActivated, documentEventArgs);
			if (isTextDocument)
				FireHandler(SolriNexEventKey.TextDocumentActivated, textDocumentEventArgs);
		}
		/// <summary>
		/// Uses the same order as activation: internal events first, then public, with the
		/// text-document events only for TextDocument instances.
		/// </summary>
		internal static void OnDocumentDeactivated(Document document)
		{
			if (document == null)
				return;
			DocumentEventArgs documentEventArgs = new DocumentEventArgs(document);
			TextDocumentEventArgs textDocumentEventArgs = null;
			bool isTextDocument = document is TextDocument;
			if (isTextDocument)
				textDocumentEventArgs = new TextDocumentEventArgs((TextDocument)document);
			FireHandler(SolriNexEventKey.InternalDocumentDeactivated, documentEventArgs);
			if (isTextDocument)
				FireHandler(SolriNexEventKey.InternalTextDocumentDeactivated, textDocumentEventArgs);
			FireHandler(SolriNexEventKey.DocumentDeactivated, documentEventArgs);
			if (isTextDocument)
				FireHandler(SolriNexEventKey.TextDocumentDeactivated, textDocumentEventArgs);
		}

		/// <summary>
		/// Unlike activation, there is no null check here; the document is wrapped as given.
		/// </summary>
		internal static void OnDocumentClosing(Document document)
		{
			DocumentEventArgs documentEventArgs = new DocumentEventArgs(document);
			FireHandler(SolriNexEventKey.DocumentClosing, documentEventArgs);
		}

		internal static void OnDocumentOpened(Document document)
		{
			DocumentEventArgs documentEventArgs = new DocumentEventArgs(document);
			FireHandler(SolriNexEventKey.DocumentOpened, documentEventArgs);
		}

		internal static void OnDocumentOpening(string fileName, bool readOnly)
		{
			DocumentOpeningEventArgs documentOpeningEventArgs = new DocumentOpeningEventArgs(fileName, readOnly);
			FireHandler(SolriNexEventKey.DocumentOpening, documentOpeningEventArgs);
		}

		internal static void OnDocumentSaved(Document document)
		{
			DocumentEventArgs documentEventArgs = new DocumentEventArgs(document);
			// The compound-action flag is copied at firing time, so handlers see whether this save
			// came from a multi-file compound action.
			documentEventArgs.SavedByCompoundAction = MultiFileCompoundAction.DocumentSavedByCompoundAction;
			FireHandler(SolriNexEventKey.DocumentSaved, documentEventArgs);
		}

		internal static void OnDocumentRenamed(Document document, string oldName, string newName)
		{
			DocumentRenamedEventArgs documentRenamedEventArgs = new DocumentRenamedEventArgs(document, oldName, newName);
			FireHandler(SolriNexEventKey.DocumentRenamed, documentRenamedEventArgs);
		}

		/// <summary>
		/// Returns true when a handler set Cancel on ea. The idle timer is paused while handlers
		/// run and resumed in the finally block even if firing throws.
		/// </summary>
		public static bool OnEditorCharacterTyping(EditorCharacterTypingEventArgs ea)
		{
			SolriNex.EditorIdleMonitor.DisableIdleTimer();
			try
			{
				return FireHandler(SolriNexEventKey.EditorCharacterTyping, 0, "Cancel", ea);
			}
			finally
			{
				SolriNex.EditorIdleMonitor.ResumeIdleTimer();
			}
		}

		public static void OnEditorCharacterTyped(EditorCharacterTypedEventArgs ea)
		{
			SolriNex.EditorIdleMonitor.DisableIdleTimer();
			try
			{
				FireHandler(SolriNexEventKey.EditorCharacterTyped, ea);
			}
			finally
			{
				SolriNex.EditorIdleMonitor.ResumeIdleTimer();
			}
		}

		internal static void OnInternalEditorFontChanged(EventArgs e)
		{
			FireHandler(SolriNexEventKey.InternalEditorFontChanged, e);
		}


		internal static void OnEditorFontChanged(EventArgs e)
		{
			FireHandler(SolriNexEventKey.EditorFontChanged, e);
		}

		internal static void OnEditorIdle(EditorIdleEventArgs ea)
		{
			FireHandler(SolriNexEventKey.EditorIdle, ea); 
		}

		/// <summary>
		/// The cancel result is discarded here, but any Cancel a handler sets stays on ea, so the
		/// caller can still see it.
		/// </summary>
		internal static void OnEditorMouseDoubleClick(EditorMouseEventArgs ea)
		{
			SolriNex.EditorIdleMonitor.DisableIdleTimer();
			try
			{
				FireHandler(SolriNexEventKey.EditorMouseDoubleClick, 0, "Cancel", ea);
			}
			finally
			{
				SolriNex.EditorIdleMonitor.ResumeIdleTimer();
			}
		}

		internal static void OnEditorMouseEnter(EditorEventArgs ea)
		{
			FireHandler(SolriNexEventKey.EditorMouseEnter, ea);
		}

		internal static void OnEditorMouseLeave(EditorEventArgs ea)
		{
			FireHandler(SolriNexEventKey.EditorMouseLeave, ea);
		}

		internal static void OnEditorSizeChanged(EditorEventArgs ea)
		{
			FireHandler(SolriNexEventKey.EditorSizeChanged, ea);
		}

		internal static void OnEditorZoomLevelChanged(EditorEventArgs ea)
		{
			FireHandler(SolriNexEventKey.EditorZoomLevelChanged, ea);
		}

		internal static void OnEditorMouseHover(EditorEventArgs ea)
		{
			FireHandler(SolriNexEventKey.EditorMouseHover, ea);
		}

		internal static void OnEditorMouseDown(EditorMouseEventArgs ea)
		{
			SolriNex.EditorIdleMonitor.DisableIdleTimer();
			try
			{
				FireHandler(SolriNexEventKey.EditorMouseDown, 0, "Cancel", ea);
			}
			finally
			{
				SolriNex.EditorIdleMonitor.ResumeIdleTimer();
			}
		}

		internal static void OnEditorMouseUp(EditorMouseEventArgs ea)
		{
			SolriNex.EditorIdleMonitor.DisableIdleTimer();
			try
			{
				FireHandler(SolriNexEventKey.EditorMouseUp, 0, "Cancel", ea);
			}
			finally
			{
				SolriNex.EditorIdleMonitor.ResumeIdleTimer();
			}
		}

		internal static void OnEditorMouseMove(EditorMouseEventArgs ea)
		{
			// Movement is reported to the idle monitor instead of pausing the timer. This call has
			// no try/finally because nothing is paused.
			SolriNex.EditorIdleMonitor.MouseMoved();
			FireHandler(SolriNexEventKey.EditorMouseMove, 0, "Cancel", ea);
		}

		internal static void OnEditorMouseWheel(EditorMouseEventArgs ea)
		{
			SolriNex.EditorIdleMonitor.DisableIdleTimer();
			try
			{
				FireHandler(SolriNexEventKey.EditorMouseWheel, 0, "Cancel", ea);
			}
			finally
			{
				SolriNex.EditorIdleMonitor.ResumeIdleTimer();
			}
		}


		internal static void OnEditorPaintBackground(EditorPaintEventArgs e)
		{
			FireHandler(SolriNexEventKey.EditorPaintBackground, e);
		}

		internal static void OnEditorPaint(EditorPaintEventArgs e)
		{
			FireHandler(SolriNexEventKey.EditorPaint, e);
		}

		internal static void OnEditorPaintForeground(EditorPaintEventArgs e)
		{
			FireHandler(SolriNexEventKey.EditorPaintForeground, e);
		}

		internal static void OnEditorPaintLanguageElement(EditorPaintLanguageElementEventArgs e)
		{
			FireHandler(SolriNexEventKey.EditorPaintLanguageElement, e);
		}

		internal static void OnEditorPaintComment(EditorPaintLanguageElementEventArgs e)
		{
			FireHandler(SolriNexEventKey.EditorPaintComment, e);
		}

		internal static void OnEditorPaintString(EditorPaintLanguageElementEventArgs e)
		{
			FireHandler(SolriNexEventKey.EditorPaintString, e);
		}

		internal static void OnEditorPaintXmlDocComment(EditorPaintLanguageElementEventArgs e)
		{
			FireHandler(SolriNexEventKey.EditorPaintXmlDocComment, e);
		}

		internal static void OnEditorValidateClipRegion(EditorValidateClipRegionEventArgs e)
		{
			FireHandler(SolriNexEventKey.EditorValidateClipRegion, e);
		}

		internal static void OnEditorScrolled(EditorScrolledEventArgs ea)
		{
			SolriNex.EditorIdleMonitor.DisableIdleTimer();
			try
			{
				FireHandler(SolriNexEventKey.EditorScrolled, ea);
			}
			finally
			{
				SolriNex.EditorIdleMonitor.ResumeIdleTimer();
			}
		}

		/// <summary>
		/// Cancellable like the mouse events, but with no idle timer handling.
		/// </summary>
		internal static void OnEditorSetCursor(EditorSetCursorEventArgs ea)
		{
			FireHandler(SolriNexEventKey.EditorSetCursor, 0, "Cancel", ea);
		}

		internal static void OnEditorMappingChanged(EditorMappingChangedEventArgs ea)
		{
			FireHandler(SolriNexEventKey.EditorMappingChanged, ea);
		}

		public static void OnFeatureInvoked(FeatureInvokedEventArgs ea)
		{
			FireHandler(SolriNexEventKey.FeatureInvoked, ea);
		}

		public static void OnFeatureInvoked(string featureCategory, string description)
		{
			// Wraps the two strings in FeatureInvokedEventArgs with Color.Navy and an empty string
			// as the remaining arguments.
			OnFeatureInvoked(new FeatureInvokedEventArgs(featureCategory, description, Color.Navy, ""));
		}

		internal static void OnHookWindowActivate(HookWindowEventArgs ea)
		{
			FireHandler(SolriNexEventKey.HookWindowActivate, ea);
		}

		internal static void OnHookWindowCreate(HookWindowEventArgs ea)
		{
			FireHandler(SolriNexEventKey.HookWindowCreate, ea);
		}

		internal static void OnHookWindowDestroy(HookWindowEventArgs ea)
		{
			FireHandler(SolriNexEventKey.HookWindowDestroy, ea);
		}

		internal static void OnHookWindowSetFocus(HookWindowEventArgs ea)
		{
			FireHandler(SolriNexEventKey.HookWindowSetFocus, ea);
		}

		internal static void OnTextViewActivated(TextView textView)
		{
			FireHandler(SolriNexEventKey.TextViewActivated, new TextViewEventArgs(textView));
		}

		internal static void OnTextViewDeactivated(TextView textView)
		{
			FireHandler(SolriNexEventKey.TextViewDeactivated, new TextViewEventArgs(textView));
		}

		internal static void OnTextViewCreated(TextView textView)
		{
			FireHandler(SolriNexEventKey.TextViewCreated, new TextViewEventArgs(textView));
		}

		internal static void OnTextDocumentReloaded(TextDocument textDocument)
		{
			FireHandler(SolriNexEventKey.TextDocumentReloaded, new TextDocumentEventArgs(textDocument));
		}

		public static void OnIntellisenseActivated()
		{
			// This overload passes null args, so a handler for this event can only be called
			// through DynamicInvoke if it takes no parameters; any other handler throws and the
			// exception is logged.
			FireHandler(SolriNexEventKey.IntellisenseActivated);
		}

		public static void OnIntellisenseDeactivated()
		{
			FireHandler(SolriNexEventKey.IntellisenseDeactivated);
		}

		internal static void OnMenuActivated()
		{
			// Fires with no arguments, like the Intellisense events.
			FireHandler(SolriNexEventKey.MenuActivated);
		}

		internal static void OnMenuDeactivated()
		{
			FireHandler(SolriNexEventKey.MenuDeactivated);
		}
		
		internal static void OnTipWindowActivated()
		{
			// Fires with no arguments, like the menu events.
			FireHandler(SolriNexEventKey.TipWindowActivated);
		}

		internal static void OnTipWindowDeactivated()
		{
			FireHandler(SolriNexEventKey.TipWindowDeactivated);
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void OnGetAutoDeclareInfo(AutoDeclareInfoEventArgs ea)
		{
			FireHandler(SolriNexEventKey.GetAutoDeclareInfo, ea); 
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void OnBeforeAutoDeclare(BeforeAutoDeclareEventArgs ea)
		{
			FireHandler(SolriNexEventKey.BeforeAutoDeclare, ea); 
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void OnBeforeParse(string fileName, TextDocument textDocument)
		{
			// The file name and document are wrapped in new args for each firing.
			FireHandler(SolriNexEventKey.BeforeParse, new BeforeParseEventArgs(fileName, textDocument));
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void OnAfterParse(string fileName, TextDocument textDocument, LanguageElement aLanguageElement)
		{
			// The parsed language element is passed to handlers together with the file name and
			// document.
			FireHandler(SolriNexEventKey.AfterParse, new AfterParseEventArgs(fileName, textDocument, aLanguageElement));
		}
		#endregion
	}
}
