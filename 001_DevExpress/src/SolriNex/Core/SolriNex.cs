/*
 * Acts as a static hub that owns the host's DTE object and a fixed set of monitor and service
 * instances, and exposes them to the rest of the program through static getters. The call order
 * matters. SetupMonitorManager and SetupServiceManager create the instances and add them to the
 * managers passed in, and InitializeZenmeRix refuses to run until both managers are set.
 * InitializeZenmeRix then starts the monitors before the services, and FinalizeZenmeRix stops them
 * in reverse and clears the references, so both setup calls are needed again before another
 * initialization. Two pieces of state are tracked separately: a flag set in _CurrentState, whose
 * every change is reported through EventNexus.OnSolriNexStateChanged, and the single-valued
 * _LoadState.
 */
using System;
using System.ComponentModel;

namespace DevExpress.SolriNex.Core
{
    public class SolriNex
    {
        /// <summary>
        /// The host's automation object. It is assigned only inside InitializeZenmeRix, after the
        /// state checks pass, and set back to null by CleanUpReferences.
        /// </summary>
        private static EnvDTE.DTE _ApplicationObject;
        /// <summary>
        /// The action collection is created and registered as a service in SetupServiceManager,
        /// like the other service fields, even though its type name does not end in Services.
        /// </summary>
        private static ActionCollection _Actions;
        /// <summary>
        /// The manager that InitializeZenmeRix and FinalizeZenmeRix drive through InitializeAll and
        /// FinalizeAll. A null value here is what makes InitializeZenmeRix throw before any state
        /// change.
        /// </summary>
        private static MonitorManager _Monitors;
        /// <summary>
        /// Same role as _Monitors, but for services. RegisterLoaderEngine also calls into it, so it
        /// must be set before a loader engine is registered.
        /// </summary>
        private static ServiceManager _Services;
        private static ILoaderEngine _LoaderEngine;
        private static ClipboardMonitor _ClipboardMonitor;
        private static EditorIdleMonitor _EditorIdleMonitor;
        private static EventMonitor _EventMonitor;
        private static IDEMonitor _IDEMonitor;
        private static IncrementalSearchMonitor _IncrementalSearchMonitor;
        private static HookMonitor _HookMonitor;
        private static NavigationMonitor _NavigationMonitor;
        private static SolutionMonitor _SolutionMonitor;
        private static SourceModelMonitor _SourceModelMonitor;
        private static DevExpress.ZenmeRix.Undo.UndoMonitor _UndoMonitor;
        private static VCProjectEngineEventsMonitor _VCProjectEngineEventsMonitor;
        private static ActionHintServices _ActionHint;
        private static AssemblyServices _Assembly;
        private static BreakpointServices _Breakpoint;
        private static BigHintServices _BigHint;
        private static CaretServices _Caret;
        private static ClipboardServices _Clipboard;
        private static CodeModServices _CodeMod;
        private static CodeEditorServices _CodeEditor;
        private static CodeStyleServices _CodeStyle;
        private static ColorServices _Color;
        private static CommandServices _Command;
        private static ContextServices _Context;
        private static ContentServices _Content;
        private static ContractServices _Contract;
        private static DebuggerServices _Debugger;
        private static DesignerServices _Designer;
        private static DialogServices _Dialogs;
        private static DevExpress.ZenmeRix.TextBuffers.TextBufferService _TextBuffers;
        private static DocumentServices _Documents;
        private static EditorServices _Editor;
        private static EditPointServices _EditPoints;
        private static TextFieldServices _TextFields;
        private static FileServices _File;
        private static GlobalConstants _Constants;
        private static GraphicServices _Graphics;
        private static GUIDsServices _GUIDs;
        private static HintServices _Hints;
        private static HistoryServices _History;
        private static IDEServices _IDE;
        private static IntellassistServices _Intellassist;
        private static InterfaceRegistration _Interfaces;
        private static KeyboardServices _Key;
        private static LanguageServices _Language;
        private static LinkedIdentifierServices _LinkedIdentifiers;
        private static LocationServices _Location;
        private static MenuServices _Menus;
        private static MarkerServices _Markers;
        private static OptionsServices _Options;
        private static ViewPaneServices _ViewPane;
        private static OutliningServices _Outline;
        private static PlugInExtensionServices _PlugInExtensions;
        private static ProfilingServices _Profiling;
        private static ProjectServices _Project;
        private static ProjectItemServices _ProjectItems;
        private static RefactoringServices _Refactoring;
        private static StateServices _States;
        private static ReflectionServices _Reflection;
        private static RegExServices _RegEx;
        private static Resources _Resources;
        private static SelectionServices _Selection;
        private static SerializationServices _Serialization;
        private static SmartTagServices _SmartTags;
        private static SolutionServices _Solution;
        private static SourceModelServices _SourceModel;
        private static StringProviderServices _Strings;
        private static SynchronizationService _Synchronization;
        private static DynamicListProviderServices _DynamicLists;
        private static StringServices _StrUtil;
        private static TemplateServices _Templates;
        private static TextCommandServices _TextCommands;
        private static TextViewServices _TextViews;
        private static TestServices _Test;
        private static TextExpansionServices _TextExpansions;
        private static ToolWindowsServices _ToolWindows;
        private static UndoServices _UndoStack;
        private static VersionServices _Version;
        private static VSSettingsServices _VSSettings;
        private static WindowsServices _Windows;
        private static WizardsServices _Wizards;
        private static XPOServices _XPO;
        private static NavigationServices _Navigation;
        private static IssueServices _Issues;
        private static FeatureService _Feature;
        private static ProgressService _ProgressService;
        private static DevExpress.SolriNex.Core.Testing.UnitTestService _UnitTestService;
        private static DevExpress.ZenmeRix.Adornments.AdornmentServices _Adornments;
        private static DevExpress.ZenmeRix.Margins.MarginServices _Margins;
        private static DevExpress.ZenmeRix.TextClassification.TextClassificationServices _TextClassification;
        private static ThirdPartyExtensionsService _ThirdPartyExtensions;
        private static SearcherServices _Searchers;
        /// <summary>
        /// A flag set, combined with | and &amp;~ throughout this class. It starts as Finalized
        /// plus Unloaded, so Initialized reads false until InitializeZenmeRix completes.
        /// </summary>
        private static SolriNexState _CurrentState = SolriNexState.Finalized | SolriNexState.Unloaded;
        /// <summary>
        /// Load state is kept apart from the SolriNexState flags and holds one value at a time,
        /// changed only through ChangeLoadState.
        /// </summary>
        private static ZenmeRixLoadState _LoadState = ZenmeRixLoadState.Unloaded;
        /// <summary>
        /// Cleared by UpdateState only when exactly Unloaded is being added. Otherwise it changes
        /// only through the public setter.
        /// </summary>
        private static bool _LoadedAsAutoLoadContext = false;

        /// <summary>
        /// Static events. Subscriptions survive FinalizeZenmeRix, because CleanUpReferences does
        /// not touch them.
        /// </summary>
        public static event ZenmeRixLoadedEventHandler Loaded;
        public static event ZenmeRixUnloadingEventHandler Unloading;

        /// <summary>
        /// Drops the references held in the static fields, so the getters stop handing out the
        /// finalized objects. It also clears _Monitors and _Services, which forces
        /// SetupMonitorManager and SetupServiceManager to run again before the next
        /// InitializeZenmeRix.
        /// </summary>
        private static void CleanUpReferences()
        {
            _ApplicationObject = null;
            _Monitors = null;
            _Services = null;
            _IDEMonitor = null;
            _EventMonitor = null;
            _ClipboardMonitor = null;
            _NavigationMonitor = null;
            _EditorIdleMonitor = null;
            _HookMonitor = null;
            _SolutionMonitor = null;
            _UndoMonitor = null;
            _SourceModelMonitor = null;
            _VCProjectEngineEventsMonitor = null;
            _Serialization = null;
            _IDE = null;
            _TextViews = null;
            _TextBuffers = null;
            _Documents = null;
            _VSSettings = null;
            _Interfaces = null;
            _Editor = null;
            _Caret = null;
            _Color = null;
            _Options = null;
            _ViewPane = null;
            _Language = null;
            _Markers = null;
            _Assembly = null;
            _Version = null;
            _Selection = null;
            _Reflection = null;
            _Key = null;
            _Clipboard = null;
            _UndoStack = null;
            _Command = null;
            _Outline = null;
            _CodeStyle = null;
            _StrUtil = null;
            _Graphics = null;
            _Wizards = null;
            _Menus = null;
            _ToolWindows = null;
            _Intellassist = null;
            _RegEx = null;
            _Resources = null;
            _Strings = null;
            _ActionHint = null;
            _BigHint = null;
            _SourceModel = null;
            _Designer = null;
            _Windows = null;
            _Breakpoint = null;
            _Location = null;
            _Solution = null;
            _ProjectItems = null;
            _Project = null;
            _Profiling = null;
            _File = null;
            _TextFields = null;
            _PlugInExtensions = null;
            _Context = null;
            _Content = null;
            _Contract = null;
            _CodeMod = null;
            _Templates = null;
            _Hints = null;
            _History = null;
            _Dialogs = null;
            _Test = null;
            _Refactoring = null;
            _CodeEditor = null;
            _States = null;
            _Debugger = null;
            _LinkedIdentifiers = null;
            _Actions = null;
            _TextCommands = null;
            _GUIDs = null;
            _Constants = null;
            _EditPoints = null;
            _TextExpansions = null;
            _Synchronization = null;
            _SmartTags = null;
            _Issues = null;
            _ProgressService = null;
            _UnitTestService = null;
            _Adornments = null;
            _Margins = null;
            _TextClassification = null;
            _Searchers = null;
        }

        /// <summary>
        /// Used only for the startup log line. When _VSSettings is null it returns an error text
        /// instead of throwing, so logging cannot break initialization.
        /// </summary>
        private static string VisualStudioVersionText
        {
            get
            {
                if (_VSSettings == null)
                {
                    return "ERROR: ServiceManager must be set before the current Visual Studio version can be retrieved.";
                }
                // For example, VisualStudioVersion.VS2008 yields "Visual Studio .NET 2008". Any
                // enum value not listed here falls through to "Unknown".
                switch (_VSSettings.VisualStudioVersion)
                {
                    case VisualStudioVersion.VS2002:
                        return "Visual Studio .NET 2002";
                    case VisualStudioVersion.VS2003:
                        return "Visual Studio .NET 2003";
                    case VisualStudioVersion.VS2005:
                        return "Visual Studio .NET 2005";
                    case VisualStudioVersion.VS2008:
                        return "Visual Studio .NET 2008";
                    case VisualStudioVersion.VS2010:
                        return "Visual Studio .NET 2010";
                    default:
                        return "Unknown";
                }
            }
        }

        public static void ShowURL(string aURL)
        {
            // Depends on ApplicationObject, which is null before InitializeZenmeRix and after
            // FinalizeZenmeRix, so this call fails outside that window.
            ApplicationObject.ItemOperations.Navigate(aURL, EnvDTE.vsNavigateOptions.vsNavigateOptionsDefault);
        }

        internal static void OnLoaded(ZenmeRixLoadedEventArgs ea)
        {
            // The delegate is copied to a local first, so a handler unsubscribing between the null
            // check and the call cannot turn the invocation into a null call.
            ZenmeRixLoadedEventHandler handler = Loaded;
            if (handler != null)
            {
                handler(ea);
            }
        }

        internal static void OnUnloading(ZenmeRixUnloadingEventArgs ea)
        {
            // Same copy-then-invoke pattern as OnLoaded.
            ZenmeRixUnloadingEventHandler handler = Unloading;
            if (handler != null)
            {
                handler(ea);
            }
        }

        /// <summary>
        /// Swaps the load state and returns the previous value, so a caller can restore it later.
        /// Unlike the SolriNexState methods below, it raises no event.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static ZenmeRixLoadState ChangeLoadState(ZenmeRixLoadState newState)
        {
            ZenmeRixLoadState oldState = _LoadState;
            _LoadState = newState;
            return oldState;
        }

        /// <summary>
        /// Ors the given flags into the current set and always raises the change event, even when
        /// every flag was already present and the old and new values are equal.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void AddState(SolriNexState state, SolriNexStateCause cause)
        {
            SolriNexState oldState = _CurrentState;
            _CurrentState |= state;
            EventNexus.OnSolriNexStateChanged(oldState, _CurrentState, cause);
        }

        /// <summary>
        /// Replaces the whole flag set rather than adding or removing bits. Any flag not in
        /// newState is lost, including Unloaded.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void ChangeState(SolriNexState newState, SolriNexStateCause cause)
        {
            SolriNexState oldState = _CurrentState;
            _CurrentState = newState;
            EventNexus.OnSolriNexStateChanged(oldState, newState, cause);
        }

        /// <summary>
        /// Clears only the given bits and leaves the others. The event fires even if none of the
        /// bits were set.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void RemoveState(SolriNexState state, SolriNexStateCause cause)
        {
            SolriNexState oldState = _CurrentState;
            _CurrentState &= ~state;
            EventNexus.OnSolriNexStateChanged(oldState, _CurrentState, cause);
        }

        /// <summary>
        /// Adds, then removes, and raises one event for the combined change. Because removal runs
        /// second, a flag passed in both arguments ends up cleared. For example, add Initialized
        /// and remove Initialized leaves it off.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void UpdateState(SolriNexState stateToAdd, SolriNexState stateToRemove, SolriNexStateCause cause)
        {
            SolriNexState oldState = _CurrentState;
            _CurrentState |= stateToAdd;
            _CurrentState &= ~stateToRemove;
            // This is an exact equality test. A stateToAdd that combines Unloaded with other flags
            // does not reset _LoadedAsAutoLoadContext.
            if (stateToAdd == SolriNexState.Unloaded)
            {
                _LoadedAsAutoLoadContext = false;
            }
            EventNexus.OnSolriNexStateChanged(oldState, _CurrentState, cause);
        }

        /// <summary>
        /// Wrappers over internal monitors. Each dereferences the monitor field directly, so it
        /// throws a NullReferenceException before SetupMonitorManager and after FinalizeZenmeRix
        /// has cleared the field.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void DisableIdleTimer()
        {
            EditorIdleMonitor.DisableIdleTimer();
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void ResumeIdleTimer()
        {
            EditorIdleMonitor.ResumeIdleTimer();
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void DisableNavigationMonitor()
        {
            NavigationMonitor.Disable();
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void EnableNavigationMonitor()
        {
            NavigationMonitor.Enable();
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void HookVCProjectEvents()
        {
            VCProjectEngineEventsMonitor.HookEvents();
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void UnHookVCProjectEvents()
        {
            VCProjectEngineEventsMonitor.UnHookEvents();
        }

        /// <summary>
        /// Preconditions are checked in this order: a non-null DTE, not already initialized,
        /// monitor manager set, and service manager set. Each failure throws before any state flag
        /// changes.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void InitializeZenmeRix(EnvDTE.DTE applicationObject, SolriNexStateCause state)
        {
            if (applicationObject == null)
            {
                throw new ArgumentNullException("applicationObject");
            }
            if (Initialized)
            {
                throw new DevExpress.SolriNex.Common.ZenmeRixException("ZenmeRix cannot be initialized because it already is.");
            }
            if (_Monitors == null)
            {
                throw new DevExpress.SolriNex.Common.ZenmeRixException("ZenmeRix cannot be initialized because its MonitorManager has not been set.");
            }
            if (_Services == null)
            {
                throw new DevExpress.SolriNex.Common.ZenmeRixException("ZenmeRix cannot be initialized because its ServiceManager has not been set.");
            }
            // The timer covers the whole attempt, and its result is logged in the finally block.
            // The duration is therefore recorded for both successful and failed initializations.
            DevExpress.ZenmeRix.Win32.HighResolutionTimer timer = new DevExpress.ZenmeRix.Win32.HighResolutionTimer(true);
            DevExpress.SolriNex.Diagnostics.Core.Log.Enter("Initializing ZenmeRix...");
            try
            {
                InitializeCause initializeCause;
                // Only the Host cause maps to HostStartup. Every other SolriNexStateCause value is
                // treated as a user load.
                if (state == SolriNexStateCause.Host)
                {
                    initializeCause = InitializeCause.HostStartup;
                }
                else
                {
                    initializeCause = InitializeCause.UserLoad;
                }
                // Starting from the initial Finalized plus Unloaded, this yields Initializing plus
                // Unloaded. The final UpdateState then turns it into Initialized plus Unloaded.
                UpdateState(SolriNexState.Initializing, SolriNexState.Finalized, state);
                // The DTE is stored before the monitors and services start, so their
                // initialization can read ApplicationObject.
                _ApplicationObject = applicationObject;
                DevExpress.SolriNex.Diagnostics.Core.Log.SendMsg("Running in {0}", VisualStudioVersionText);
                // Monitors start before services, and FinalizeZenmeRix stops them in the opposite
                // order.
                _Monitors.InitializeAll(initializeCause);
                _Services.InitializeAll(initializeCause);
                UpdateState(SolriNexState.Initialized, SolriNexState.Initializing, state);
            }
            catch (Exception ex)
            {
                DevExpress.SolriNex.Diagnostics.Core.Log.SendException("An exception occurred while initializing the ZenmeRix.", ex);
                // A bare throw keeps the original stack trace. If InitializeAll fails, the
                // Initializing flag stays set and Initialized is not added.
                throw;
            }
            finally
            {
                timer.Stop();
                DevExpress.SolriNex.Diagnostics.Core.Log.Exit("Initializing ZenmeRix - {0}", timer);
            }
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void FinalizeZenmeRix(Extensibility.ext_DisconnectMode disconnectMode)
        {
            // Finalization is allowed only when the Initialized bit is set. It is checked before
            // logging or any state change.
            if (!Initialized)
            {
                throw new DevExpress.SolriNex.Common.ZenmeRixException("ZenmeRix cannot be finalized because it isn't initialized.");
            }
            DevExpress.SolriNex.Diagnostics.Core.Log.Enter("Finalizing ZenmeRix...");
            try
            {
                SolriNexStateCause stateCause;
                FinalizeCause finalizeCause;
                // Only ext_dm_HostShutdown counts as a host cause. Every other disconnect mode is
                // reported as a user unload, with FinalizeCause.UserUnload.
                if (disconnectMode == Extensibility.ext_DisconnectMode.ext_dm_HostShutdown)
                {
                    stateCause = SolriNexStateCause.Host;
                    finalizeCause = FinalizeCause.HostShutdown;
                }
                else
                {
                    stateCause = SolriNexStateCause.User;
                    finalizeCause = FinalizeCause.UserUnload;
                }
                UpdateState(SolriNexState.Finalizing, SolriNexState.Initialized, stateCause);
                // Services are finalized before monitors, the reverse of InitializeZenmeRix, so
                // services that rely on monitors shut down while those monitors still run.
                _Services.FinalizeAll(finalizeCause);
                _Monitors.FinalizeAll(finalizeCause);
                // References are cleared before the final state change is raised, so handlers of
                // the Finalized transition already see null getters.
                CleanUpReferences();
                UpdateState(SolriNexState.Finalized, SolriNexState.Finalizing, stateCause);
            }
            catch (Exception ex)
            {
                DevExpress.SolriNex.Diagnostics.Core.Log.SendException("An exception occurred while finalizing the ZenmeRix.", ex);
                throw;
            }
            finally
            {
                // Unlike initialization, no timer is used here, so the exit log carries no
                // duration.
                DevExpress.SolriNex.Diagnostics.Core.Log.Exit();
            }
        }

        /// <summary>
        /// Each call creates new monitor instances and adds them to the manager passed in. The
        /// fields keep references to those same instances, so the internal getters and the wrapper
        /// methods reach the objects that the manager initializes and finalizes.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void SetupMonitorManager(MonitorManager manager)
        {
            if (manager == null)
            {
                throw new ArgumentNullException("manager");
            }
            // The manager is stored before the monitors are added, which lets InitializeZenmeRix's
            // null check pass once this method returns.
            _Monitors = manager;
            _IDEMonitor = new IDEMonitor();
            _Monitors.Add(_IDEMonitor);
            _SolutionMonitor = new SolutionMonitor();
            _Monitors.Add(_SolutionMonitor);
            _EventMonitor = new EventMonitor();
            _Monitors.Add(_EventMonitor);
            _ClipboardMonitor = new ClipboardMonitor();
            _Monitors.Add(_ClipboardMonitor);
            _NavigationMonitor = new NavigationMonitor();
            _Monitors.Add(_NavigationMonitor);
            _IncrementalSearchMonitor = new IncrementalSearchMonitor();
            _Monitors.Add(_IncrementalSearchMonitor);
            _UndoMonitor = new DevExpress.ZenmeRix.Undo.UndoMonitor();
            _Monitors.Add(_UndoMonitor);
            _EditorIdleMonitor = new EditorIdleMonitor();
            _Monitors.Add(_EditorIdleMonitor);
            _HookMonitor = new HookMonitor();
            _Monitors.Add(_HookMonitor);
            _SourceModelMonitor = new SourceModelMonitor();
            _Monitors.Add(_SourceModelMonitor);
            _VCProjectEngineEventsMonitor = new VCProjectEngineEventsMonitor();
            _Monitors.Add(_VCProjectEngineEventsMonitor);
        }

        /// <summary>
        /// Builds every service, stores each one in its own field, and adds it to the manager
        /// passed in. Calling it again replaces all fields with new instances.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void SetupServiceManager(ServiceManager manager)
        {
            if (manager == null)
            {
                throw new ArgumentNullException("manager");
            }
            // Stored first, so that InitializeZenmeRix and RegisterLoaderEngine can use it once
            // setup completes.
            _Services = manager;
            _Interfaces = new InterfaceRegistration();
            _Services.Add(_Interfaces);
            _Constants = new GlobalConstants();
            _Services.Add(_Constants);
            _Serialization = new SerializationServices();
            _Services.Add(_Serialization);
            _IDE = new IDEServices();
            _Services.Add(_IDE);
            _TextViews = new TextViewServices();
            _Services.Add(_TextViews);
            _TextBuffers = new DevExpress.ZenmeRix.TextBuffers.TextBufferService();
            _Services.Add(_TextBuffers);
            _Documents = new DocumentServices();
            _Services.Add(_Documents);
            _VSSettings = new VSSettingsServices();
            // VSSettings must exist before InitializeZenmeRix, because the version log line reads
            // it.
            _Services.Add(_VSSettings);
            _Editor = new EditorServices();
            _Services.Add(_Editor);
            _Caret = new CaretServices();
            _Services.Add(_Caret);
            _Color = new ColorServices();
            _Services.Add(_Color);
            _Options = new OptionsServices();
            _Services.Add(_Options);
            _ViewPane = new ViewPaneServices();
            _Services.Add(_ViewPane);
            _Language = new LanguageServices();
            _Services.Add(_Language);
            _SourceModel = new SourceModelServices();
            _Services.Add(_SourceModel);
            _SmartTags = new SmartTagServices();
            _Services.Add(_SmartTags);
            _Markers = new MarkerServices();
            _Services.Add(_Markers);
            _Assembly = new AssemblyServices();
            _Services.Add(_Assembly);
            _Version = new VersionServices();
            _Services.Add(_Version);
            _Selection = new SelectionServices();
            _Services.Add(_Selection);
            _Reflection = new ReflectionServices();
            _Services.Add(_Reflection);
            _Key = new KeyboardServices();
            _Services.Add(_Key);
            _Clipboard = new ClipboardServices();
            _Services.Add(_Clipboard);
            _UndoStack = new UndoServices();
            _Services.Add(_UndoStack);
            _Command = new CommandServices();
            _Services.Add(_Command);
            _Outline = new OutliningServices();
            _Services.Add(_Outline);
            _CodeStyle = new CodeStyleServices();
            _Services.Add(_CodeStyle);
            _StrUtil = new StringServices();
            _Services.Add(_StrUtil);
            _Graphics = new GraphicServices();
            _Services.Add(_Graphics);
            _Wizards = new WizardsServices();
            _Services.Add(_Wizards);
            _Menus = new MenuServices();
            _Services.Add(_Menus);
            _ToolWindows = new ToolWindowsServices();
            _Services.Add(_ToolWindows);
            _Intellassist = new IntellassistServices();
            _Services.Add(_Intellassist);
            _RegEx = new RegExServices();
            _Services.Add(_RegEx);
            _Resources = new Resources();
            _Services.Add(_Resources);
            _Strings = new StringProviderServices();
            _Services.Add(_Strings);
            _DynamicLists = new DynamicListProviderServices();
            _Services.Add(_DynamicLists);
            _ActionHint = new ActionHintServices();
            _Services.Add(_ActionHint);
            _BigHint = new BigHintServices();
            _Services.Add(_BigHint);
            _Designer = new DesignerServices();
            _Services.Add(_Designer);
            _Windows = new WindowsServices();
            _Services.Add(_Windows);
            _Breakpoint = new BreakpointServices();
            _Services.Add(_Breakpoint);
            _Location = new LocationServices();
            _Services.Add(_Location);
            _Solution = new SolutionServices();
            _Services.Add(_Solution);
            _ProjectItems = new ProjectItemServices();
            _Services.Add(_ProjectItems);
            _Project = new ProjectServices();
            _Services.Add(_Project);
            _File = new FileServices();
            _Services.Add(_File);
            _PlugInExtensions = new PlugInExtensionServices();
            _Services.Add(_PlugInExtensions);
            _Profiling = new ProfilingServices();
            _Services.Add(_Profiling);
            _Context = new ContextServices();
            _Services.Add(_Context);
            _TextExpansions = new TextExpansionServices();
            _Services.Add(_TextExpansions);
            _Templates = new TemplateServices();
            _Services.Add(_Templates);
            _Hints = new HintServices();
            _Services.Add(_Hints);
            _History = new HistoryServices();
            _Services.Add(_History);
            _Dialogs = new DialogServices();
            _Services.Add(_Dialogs);
            _Test = new TestServices();
            _Services.Add(_Test);
            _Refactoring = new RefactoringServices();
            _Services.Add(_Refactoring);
            _CodeEditor = new CodeEditorServices();
            _Services.Add(_CodeEditor);
            _States = new StateServices();
            _Services.Add(_States);
            _Debugger = new DebuggerServices();
            _Services.Add(_Debugger);
            _TextFields = new TextFieldServices();
            _Services.Add(_TextFields);
            _LinkedIdentifiers = new LinkedIdentifierServices();
            _Services.Add(_LinkedIdentifiers);
            _EditPoints = new EditPointServices();
            _Services.Add(_EditPoints);
            _TextCommands = new TextCommandServices();
            _Services.Add(_TextCommands);
            _Synchronization = new SynchronizationService();
            _Services.Add(_Synchronization);
            // The action collection goes through the same manager as the services, so it is
            // initialized and finalized with them.
            _Actions = new ActionCollection();
            _Services.Add(_Actions);
            _GUIDs = new GUIDsServices();
            _XPO = new XPOServices();
            _Services.Add(_XPO);
            _Navigation = new NavigationServices();
            _Services.Add(_Navigation);
            _Content = new ContentServices();
            _Services.Add(_Content);
            _Contract = new ContractServices();
            _Services.Add(_Contract);
            _CodeMod = new CodeModServices();
            _Services.Add(_CodeMod);
            _Issues = new IssueServices();
            _Services.Add(_Issues);
            _Feature = new FeatureService();
            _Services.Add(_Feature);
            _ProgressService = new ProgressService();
            _Services.Add(_ProgressService);
            _UnitTestService = new DevExpress.SolriNex.Core.Testing.UnitTestService();
            _Services.Add(_UnitTestService);
            _Adornments = new DevExpress.ZenmeRix.Adornments.AdornmentServices();
            _Services.Add(_Adornments);
            _Margins = new DevExpress.ZenmeRix.Margins.MarginServices();
            _Services.Add(_Margins);
            _TextClassification = new DevExpress.ZenmeRix.TextClassification.TextClassificationServices();
            _Services.Add(_TextClassification);
            _ThirdPartyExtensions = new ThirdPartyExtensionsService();
            _Services.Add(_ThirdPartyExtensions);
            _Searchers = new SearcherServices();
            _Services.Add(_Searchers);
        }

        /// <summary>
        /// Only one engine may be registered at a time. CleanUpReferences does not clear
        /// _LoaderEngine, so the engine outlives FinalizeZenmeRix until UnregisterLoaderEngine
        /// runs.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void RegisterLoaderEngine(ILoaderEngine engine)
        {
            if (engine == null)
            {
                throw new ArgumentNullException("engine");
            }
            if (_LoaderEngine != null)
            {
                throw new InvalidOperationException("ZenmeRix loader engine is already registered.");
            }
            _LoaderEngine = engine;
            // The explicit cast throws InvalidCastException if the engine does not also implement
            // ILoaderService.
            DevExpress.SolriNex.StructuralParser.ParserServices.RegisterLoaderService((DevExpress.SolriNex.Common.ILoaderService)_LoaderEngine);
            // The service manager is notified only after the engine is stored and handed to the
            // parser services, so LoaderEngine already returns it during the notification. It
            // throws a NullReferenceException if SetupServiceManager has not run.
            _Services.LoaderEngineRegistered();
        }

        /// <summary>
        /// Performs no check, so it can be called when no engine is registered. The parser service
        /// is unregistered before the field is cleared.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void UnregisterLoaderEngine()
        {
            DevExpress.SolriNex.StructuralParser.ParserServices.UnregisterLoaderService();
            _LoaderEngine = null;
        }

        /// <summary>
        /// A flag set, not a single value. Test bits with &amp; instead of comparing for equality,
        /// because Unloaded is usually combined with another flag.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static SolriNexState CurrentState
        {
            get { return _CurrentState; }
        }

        /// <summary>
        /// Non-null only between a successful InitializeZenmeRix and the next FinalizeZenmeRix.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static EnvDTE.DTE ApplicationObject
        {
            get { return _ApplicationObject; }
        }

        /// <summary>
        /// Tests only the Initialized bit, so a combined value such as Initialized plus Unloaded
        /// counts as initialized.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static bool Initialized
        {
            get { return (_CurrentState & SolriNexState.Initialized) == SolriNexState.Initialized; }
        }

        /// <summary>
        /// These four read _LoadState, not _CurrentState, so IsLoaded and Initialized can disagree.
        /// Each compares against one value only.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static bool IsLoaded
        {
            get { return _LoadState == ZenmeRixLoadState.Loaded; }
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public static bool IsLoading
        {
            get { return _LoadState == ZenmeRixLoadState.Loading; }
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public static bool IsUnloaded
        {
            get { return _LoadState == ZenmeRixLoadState.Unloaded; }
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public static bool IsUnloading
        {
            get { return _LoadState == ZenmeRixLoadState.Unloading; }
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public static ILoaderEngine LoaderEngine
        {
            get { return _LoaderEngine; }
        }

        /// <summary>
        /// Also reset to false by UpdateState when Unloaded is added on its own.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static bool LoadedAsAutoLoadContext
        {
            get { return _LoadedAsAutoLoadContext; }
            set { _LoadedAsAutoLoadContext = value; }
        }

        /// <summary>
        /// Every service getter below returns null before SetupServiceManager and after
        /// FinalizeZenmeRix, so plug-ins should use them only while initialized.
        /// </summary>
        public static ActionCollection Actions
        {
            get { return _Actions; }
        }

        /// <summary>
        /// The monitor getters are internal, unlike most service getters. Code outside this
        /// assembly reaches monitor behavior only through the public wrappers such as
        /// DisableIdleTimer and HookVCProjectEvents.
        /// </summary>
        internal static ClipboardMonitor ClipboardMonitor
        {
            get { return _ClipboardMonitor; }
        }

        internal static EditorIdleMonitor EditorIdleMonitor
        {
            get { return _EditorIdleMonitor; }
        }

        internal static EventMonitor EventMonitor
        {
            get { return _EventMonitor; }
        }

        internal static HookMonitor HookMonitor
        {
            get { return _HookMonitor; }
        }

        internal static IDEMonitor IDEMonitor
        {
            get { return _IDEMonitor; }
        }

        internal static IncrementalSearchMonitor IncrementalSearchMonitor
        {
            get { return _IncrementalSearchMonitor; }
        }

        internal static NavigationMonitor NavigationMonitor
        {
            get { return _NavigationMonitor; }
        }

        /// <summary>
        /// Distinct from UndoStack. This is the monitor instance registered with the monitor
        /// manager, not the UndoServices object.
        /// </summary>
        internal static DevExpress.ZenmeRix.Undo.UndoMonitor UndoMonitor
        {
            get { return _UndoMonitor; }
        }

        internal static SourceModelMonitor SourceModelMonitor
        {
            get { return _SourceModelMonitor; }
        }

        internal static VCProjectEngineEventsMonitor VCProjectEngineEventsMonitor
        {
            get { return _VCProjectEngineEventsMonitor; }
        }

        public static ActionHintServices ActionHint
        {
            get { return _ActionHint; }
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public static AssemblyServices Assembly
        {
            get { return _Assembly; }
        }

        public static BigHintServices BigHint
        {
            get { return _BigHint; }
        }

        public static BreakpointServices Breakpoint
        {
            get { return _Breakpoint; }
        }

        public static CaretServices Caret
        {
            get { return _Caret; }
        }

        public static ClipboardServices Clipboard
        {
            get { return _Clipboard; }
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public static CodeEditorServices CodeEditor
        {
            get { return _CodeEditor; }
        }

        public static CodeModServices CodeMod
        {
            get { return _CodeMod; }
        }

        /// <summary>
        /// The field is a CodeStyleServices, but callers see only the ICodeStyleServices interface
        /// it is returned as.
        /// </summary>
        public static DevExpress.ZenmeRix.CodeStyle.ICodeStyleServices CodeStyle
        {
            get { return _CodeStyle; }
        }

        public static ColorServices Color
        {
            get { return _Color; }
        }

        public static CommandServices Command
        {
            get { return _Command; }
        }

        public static GlobalConstants Constants
        {
            get { return _Constants; }
        }

        public static ContentServices Content
        {
            get { return _Content; }
        }

        public static ContractServices Contract
        {
            get { return _Contract; }
        }

        public static ContextServices Context
        {
            get { return _Context; }
        }

        public static DebuggerServices Debugger
        {
            get { return _Debugger; }
        }

        public static DesignerServices Designer
        {
            get { return _Designer; }
        }

        /// <summary>
        /// The only service property with a setter. Assigning here changes just the field; the
        /// instance added to the service manager in SetupServiceManager stays registered there, and
        /// CleanUpReferences nulls whatever value is current.
        /// </summary>
        public static DialogServices Dialogs
        {
            get { return _Dialogs; }
            set { _Dialogs = value; }
        }

        /// <summary>
        /// Returned as the ITextBufferService interface rather than the concrete TextBufferService
        /// held in the field.
        /// </summary>
        public static DevExpress.ZenmeRix.TextBuffers.ITextBufferService TextBuffers
        {
            get { return _TextBuffers; }
        }

        public static DocumentServices Documents
        {
            get { return _Documents; }
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public static DynamicListProviderServices DynamicLists
        {
            get { return _DynamicLists; }
        }

        public static EditorServices Editor
        {
            get { return _Editor; }
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public static EditPointServices EditPoints
        {
            get { return _EditPoints; }
        }

        public static FileServices File
        {
            get { return _File; }
        }

        public static GraphicServices Graphics
        {
            get { return _Graphics; }
        }

        public static GUIDsServices GUIDs
        {
            get { return _GUIDs; }
        }

        public static HintServices Hints
        {
            get { return _Hints; }
        }

        public static HistoryServices History
        {
            get { return _History; }
        }

        public static IDEServices IDE
        {
            get { return _IDE; }
        }

        public static IntellassistServices Intellassist
        {
            get { return _Intellassist; }
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public static InterfaceRegistration Interfaces
        {
            get { return _Interfaces; }
        }

        public static KeyboardServices Key
        {
            get { return _Key; }
        }

        public static LanguageServices Language
        {
            get { return _Language; }
        }

        public static LinkedIdentifierServices LinkedIdentifiers
        {
            get { return _LinkedIdentifiers; }
        }

        public static LocationServices Location
        {
            get { return _Location; }
        }

        public static MarkerServices Markers
        {
            get { return _Markers; }
        }

        public static MenuServices Menus
        {
            get { return _Menus; }
        }

        public static OptionsServices Options
        {
            get { return _Options; }
        }

        public static OutliningServices Outline
        {
            get { return _Outline; }
        }

        public static PlugInExtensionServices PlugInExtensions
        {
            get { return _PlugInExtensions; }
        }

        public static ProjectServices Project
        {
            get { return _Project; }
        }

        public static ProfilingServices Profiling
        {
            get { return _Profiling; }
        }

        public static ProjectItemServices ProjectItems
        {
            get { return _ProjectItems; }
        }

        public static RefactoringServices Refactoring
        {
            get { return _Refactoring; }
        }

        public static ReflectionServices Reflection
        {
            get { return _Reflection; }
        }

        public static RegExServices RegEx
        {
            get { return _RegEx; }
        }

        public static Resources Resources
        {
            get { return _Resources; }
        }

        public static SelectionServices Selection
        {
            get { return _Selection; }
        }

        public static SerializationServices Serialization
        {
            get { return _Serialization; }
        }

        public static SmartTagServices SmartTags
        {
            get { return _SmartTags; }
        }

        public static SolutionServices Solution
        {
            get { return _Solution; }
        }

        /// <summary>
        /// Backed by _SourceModel even though the property is named Source.
        /// </summary>
        public static SourceModelServices Source
        {
            get { return _SourceModel; }
        }

        public static StateServices States
        {
            get { return _States; }
        }

        public static StringProviderServices Strings
        {
            get { return _Strings; }
        }

        /// <summary>
        /// StrUtil returns StringServices, while Strings above returns StringProviderServices. They
        /// are separate instances of different types.
        /// </summary>
        public static StringServices StrUtil
        {
            get { return _StrUtil; }
        }

        public static SynchronizationService Synchronization
        {
            get { return _Synchronization; }
        }

        public static TemplateServices Templates
        {
            get { return _Templates; }
        }

        /// <summary>
        /// Separate from UnitTests below, which returns the UnitTestService through its engine
        /// interface.
        /// </summary>
        public static TestServices Test
        {
            get { return _Test; }
        }

        public static TextCommandServices TextCommands
        {
            get { return _TextCommands; }
        }

        public static TextExpansionServices TextExpansions
        {
            get { return _TextExpansions; }
        }

        public static TextFieldServices TextFields
        {
            get { return _TextFields; }
        }

        public static TextViewServices TextViews
        {
            get { return _TextViews; }
        }

        public static ThirdPartyExtensionsService ThirdPartyExtensions
        {
            get { return _ThirdPartyExtensions; }
        }

        public static ToolWindowsServices ToolWindows
        {
            get { return _ToolWindows; }
        }

        public static UndoServices UndoStack
        {
            get { return _UndoStack; }
        }

        /// <summary>
        /// VisualStudioVersionText reads VSSettings, not this service, when it logs the host
        /// version.
        /// </summary>
        public static VersionServices Version
        {
            get { return _Version; }
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public static ViewPaneServices ViewPane
        {
            get { return _ViewPane; }
        }

        /// <summary>
        /// VisualStudioVersionText depends on this field, so it yields its error text until
        /// SetupServiceManager has created it.
        /// </summary>
        public static VSSettingsServices VSSettings
        {
            get { return _VSSettings; }
        }

        public static WindowsServices Windows
        {
            get { return _Windows; }
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public static WizardsServices Wizards
        {
            get { return _Wizards; }
        }

        /// <summary>
        /// Exposed as the IXPOServices interface, hiding the concrete XPOServices type.
        /// </summary>
        public static DevExpress.ZenmeRix.XPO.IXPOServices XPO
        {
            get { return _XPO; }
        }

        public static NavigationServices Navigation
        {
            get { return _Navigation; }
        }

        public static IssueServices Issues
        {
            get { return _Issues; }
        }

        public static FeatureService Feature
        {
            get { return _Feature; }
        }

        public static ProgressService ProgressService
        {
            get { return _ProgressService; }
        }

        /// <summary>
        /// Returned as IUnitTestServiceEngine, so callers cannot reach members of UnitTestService
        /// that the interface lacks.
        /// </summary>
        public static DevExpress.SolriNex.Core.Testing.IUnitTestServiceEngine UnitTests
        {
            get { return _UnitTestService; }
        }

        public static DevExpress.ZenmeRix.Adornments.AdornmentServices Adornments
        {
            get { return _Adornments; }
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public static DevExpress.ZenmeRix.Margins.MarginServices Margins
        {
            get { return _Margins; }
        }

        public static DevExpress.ZenmeRix.TextClassification.TextClassificationServices TextClassification
        {
            get { return _TextClassification; }
        }

        public static SearcherServices Searchers
        {
            get { return _Searchers; }
        }

        /// <summary>
        /// Reads the same _Documents field as Documents, so both getters always return the same
        /// object.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        [Obsolete("Use SolriNex.Documents")]
        public static DocumentServices Document
        {
            get { return _Documents; }
        }

        /// <summary>
        /// Goes through the Markers property rather than the field, so it follows whatever Markers
        /// returns.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        [Obsolete("Use SolriNex.Markers")]
        public static MarkerServices Marker
        {
            get { return Markers; }
        }

        /// <summary>
        /// Forwards to Menus, returning the same MenuServices instance.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        [Obsolete("Use Menus instead.")]
        public static MenuServices Menu
        {
            get { return Menus; }
        }

        /// <summary>
        /// Forwards to States, which returns the StateServices instance created in
        /// SetupServiceManager.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        [Obsolete("Use SolriNex.States")]
        public static StateServices State
        {
            get { return States; }
        }
    }
}
