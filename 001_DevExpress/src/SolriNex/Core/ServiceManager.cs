/*
 * Keeps a registry of IService objects and drives their lifecycle calls. Each service is held
 * twice: in an ordered list that fixes the order of calls, and in a name-keyed table that enforces
 * unique names and serves name lookups. Add and Remove keep both collections in step.
 * InitializeAll walks the services in the order they were added, while FinalizeAll walks them in
 * reverse. LoaderEngineRegistered broadcasts one notification to every service. A failure in one
 * service is logged and the loop moves on to the next service. ServiceNames gathers service name
 * strings as constants.
 */
namespace DevExpress.SolriNex.Core
{
    using System;
    using System.Collections;
    using DevExpress.SolriNex.Common;
    using DevExpress.SolriNex.Diagnostics.Core;
    using System.ComponentModel;

    [EditorBrowsable(EditorBrowsableState.Never)]
    public class ServiceManager
    {
        /// <summary>
        /// Services in the order they were added; positional lookups and the initialize/finalize
        /// order both come from this list. It is created on first access through ServicesByIndex.
        /// </summary>
        private ArrayList _ServicesByIndex;
        /// <summary>
        /// The same services keyed by their Name, used to reject a second service with the same
        /// name and to answer name lookups. Hashtable keys compare with the key's Equals, so names
        /// are matched case-sensitively.
        /// </summary>
        private Hashtable _ServicesByName;

        /// <summary>
        /// Created on first access, which includes a plain Count read, so a manager that is never
        /// used holds no list.
        /// </summary>
        private ArrayList ServicesByIndex
        {
            get
            {
                if (_ServicesByIndex == null)
                {
                    _ServicesByIndex = new ArrayList();
                }
                return _ServicesByIndex;
            }
        }

        private Hashtable ServicesByName
        {
            get
            {
                if (_ServicesByName == null)
                {
                    _ServicesByName = new Hashtable();
                }
                return _ServicesByName;
            }
        }

        /// <summary>
        /// The duplicate check comes before either insert, so an ArgumentException for a taken name
        /// leaves both collections unchanged. A null Name makes Hashtable.ContainsKey throw
        /// ArgumentNullException before anything is stored.
        /// </summary>
        public void Add(IService value)
        {
            if (value == null)
            {
                throw new ArgumentNullException("value");
            }
            if (ServicesByName.ContainsKey(value.Name))
            {
                throw new ArgumentException(string.Format(@"There is already a service with the name, ""{0}""", value.Name), "value");
            }
            ServicesByIndex.Add(value);
            ServicesByName.Add(value.Name, value);
        }

        /// <summary>
        /// Membership is tested by name only. The list removal then uses ArrayList.Remove, which
        /// takes out the first element that Equals the given object.
        /// </summary>
        public void Remove(IService value)
        {
            if (value == null)
            {
                throw new ArgumentNullException("value");
            }
            if (!ServicesByName.ContainsKey(value.Name))
            {
                throw new ArgumentException(string.Format(@"There is no service with the name, ""{0}""", value.Name), "value");
            }
            ServicesByIndex.Remove(value);
            ServicesByName.Remove(value.Name);
        }

        /// <summary>
        /// Calls InitializeService on each service in insertion order. With no services it returns
        /// before writing any log entry, so the outer Enter/Exit pair appears only when there is
        /// work to do.
        /// </summary>
        public void InitializeAll(InitializeCause cause)
        {
            // Count is read once, and the loop runs to this snapshot.
            int count = Count;
            if (count == 0)
                return;

            Log.Enter("Initializing services...");
            try
            {
                for (int i = 0; i < count; i++)
                {
                    // The indexer's "as" cast yields null for an entry that is not an IService.
                    // Such a slot is logged with a stack trace and skipped.
                    IService service = this[i];
                    if (service == null)
                    {
                        Log.SendWarningWithStackTrace("Null service encountered at index {0}.", i);
                        continue;
                    }
                    string name;
                    // Name has its own try block, so a throwing Name getter skips only that
                    // service. The name is needed for every log line that follows.
                    try
                    {
                        name = service.Name;
                    }
                    catch (Exception ex)
                    {
                        Log.SendException(string.Format("An exception occurred while attempting to call IService.Name for the service at index {0}.", i), ex);
                        continue;
                    }
                    Log.Enter("Initializing '{0}'...", name);
                    try
                    {
                        // A success closes the per-service log block with Success. A failure logs
                        // the exception and still calls Exit with Warning, so each inner Enter
                        // gets its Exit and the log nesting stays balanced before the next service
                        // runs.
                        service.InitializeService(cause);
                        Log.Exit(ImageType.Success, "'{0}' successfully initialized.", name);
                    }
                    catch (Exception ex)
                    {
                        Log.SendException(string.Format("An exception occured while attempting to call IService.InitializeService() for the '{0}' service.", name), ex);
                        Log.Exit(ImageType.Warning, "'{0}' *NOT* initialized properly.", name);
                    }
                }
            }
            finally
            {
                // Closes the outer "Initializing services..." block even if something escapes the
                // per-service handlers.
                Log.Exit();
            }
        }

        /// <summary>
        /// Sends the notification to each service in insertion order, without grouping the calls in
        /// a log block. The name is read only for the error message, and a failing Name getter
        /// skips the call for that service.
        /// </summary>
        public void LoaderEngineRegistered()
        {
            int count = Count;
            if (count == 0)
                return;

            for (int i = 0; i < count; i++)
            {
                IService service = this[i];
                if (service == null)
                {
                    Log.SendWarningWithStackTrace("Null service encountered at index {0}.", i);
                    continue;
                }
                string name;
                try
                {
                    name = service.Name;
                }
                catch (Exception ex)
                {
                    Log.SendException(string.Format("An exception occurred while attempting to call IService.Name for the service at index {0}.", i), ex);
                    continue;
                }
                try
                {
                    service.LoaderEngineRegistered();
                }
                catch (Exception ex)
                {
                    Log.SendException(string.Format("An exception occured while attempting to call IService.LoaderEngineRegistered() for the '{0}' service.", name), ex);
                }
            }
        }

        /// <summary>
        /// Mirrors InitializeAll but walks the list backwards. For services added as A, B, C,
        /// finalization runs C, B, A, so a service is finalized before the ones added earlier.
        /// </summary>
        public void FinalizeAll(FinalizeCause cause)
        {
            int count = Count;
            if (count == 0)
                return;

            Log.Enter("Finalizing services...");
            try
            {
                // Goes from count - 1 down to 0. An empty manager has already returned above, so
                // the loop never starts at -1.
                for (int i = count - 1; i >= 0; i--)
                {
                    IService service = this[i];
                    if (service == null)
                    {
                        Log.SendWarningWithStackTrace("Null service encountered at index {0}.", i);
                        continue;
                    }
                    string name;
                    try
                    {
                        name = service.Name;
                    }
                    catch (Exception ex)
                    {
                        Log.SendException(string.Format("An exception occurred while attempting to call IService.Name for the service at index {0}.", i), ex);
                        continue;
                    }
                    Log.Enter("Finalizing '{0}'...", name);
                    try
                    {
                        service.FinalizeService(cause);
                        Log.Exit(ImageType.Success, "'{0}' successfully finalized.", name);
                    }
                    catch (Exception ex)
                    {
                        Log.SendException(string.Format("An exception occured while attempting to call IService.FinalizeService() for the '{0}' service.", name), ex);
                        Log.Exit(ImageType.Warning, "'{0}' *NOT* finalized properly.", name);
                    }
                }
            }
            finally
            {
                Log.Exit();
            }
        }

        /// <summary>
        /// Comes from the ordered list, so it counts every registered entry.
        /// </summary>
        public int Count
        {
            get
            {
                return ServicesByIndex.Count;
            }
        }

        /// <summary>
        /// Positional lookup. An index outside 0..Count-1 throws ArgumentOutOfRangeException from
        /// ArrayList.
        /// </summary>
        public IService this[int index]
        {
            get
            {
                return ServicesByIndex[index] as IService;
            }
        }

        /// <summary>
        /// A name that is not registered returns null rather than throwing, because the Hashtable
        /// indexer yields null for a missing key. A null name throws ArgumentNullException from
        /// Hashtable.
        /// </summary>
        public IService this[string name]
        {
            get
            {
                return ServicesByName[name] as IService;
            }
        }
    }

    /// <summary>
    /// Holds name strings only; the private constructor keeps the class from being instantiated.
    /// Some constant names differ from their values, e.g. UnitTests is "UnitTestService" and
    /// Searcher is "Searchers", and a name lookup must use the value.
    /// </summary>
    internal sealed class ServiceNames
    {
        private ServiceNames()
        {
        }

        public const string Assembly = "Assembly";
        public const string BigHints = "BigHints";
        public const string Breakpoints = "Breakpoints";
        public const string Caret = "Caret";
        public const string Clipboard = "Clipboard";
        public const string CodeDom = "CodeDom";
        public const string CodeEditor = "CodeEditor";
        public const string CodeMod = "CodeMod";
        public const string CodeModel = "CodeModel";
        public const string CodeStyle = "CodeStyle";
        public const string CodeIssue = "CodeIssue";
        public const string Commands = "Commands";
        public const string Context = "Context";
        public const string Content = "Content";
        public const string Contract = "Contract";
        public const string Debugger = "Debugger";
        public const string Designer = "Designer";
        public const string Dialogs = "Dialogs";
        public const string Difference = "Difference";
        public const string DynamicList = "DynamicList";
        public const string Documents = "Documents";
        public const string EditPoints = "EditPoints";
        public const string Editor = "Editor";
        public const string Expansions = "Expansions";
        public const string Files = "Files";
        public const string TextFields = "TextFields";
        public const string Graphics = "Graphics";
        public const string Hinting = "Hinting";
        public const string History = "History";
        public const string IDE = "IDE";
        public const string IncrementalParser = "IncrementalParser";
        public const string Intellassist = "Intellassist";
        public const string Interfaces = "Interfaces";
        public const string Key = "Key";
        public const string Language = "Language";
        public const string LinkedIdentifiers = "LinkedIdentifiers";
        public const string Margins = "Margins";
        public const string MultiDocumentLinkedIdentifiers = "MultiDocumentLinkedIdentifiers";
        public const string Location = "Location";
        public const string Markers = "Markers";
        public const string Menu = "Menu";
        public const string Options = "Options";
        public const string Outlining = "Outlining";
        public const string PlugInExtensions = "PlugInExtensions";
        public const string Profiling = "Profiling";
        public const string Projects = "Projects";
        public const string ProjectItems = "ProjectItems";
        public const string ProgressService = "ProgressService";
        public const string Refactoring = "Refactoring";
        public const string Reflection = "Reflection";
        public const string RegEx = "RegEx";
        public const string Selection = "Selection";
        public const string Serialization = "Serialization";
        public const string SmartTags = "SmartTags";
        public const string Solution = "Solution";
        public const string Source = "Source";
        public const string States = "States";
        public const string Strings = "Strings";
        public const string StrUtils = "StrUtils";
        public const string Synchronization = "Synchronization";
        public const string Templates = "Templates";
        public const string Tests = "Tests";
        public const string TestRunner = "TestRunner";
        public const string TextBuffers = "TextBuffers";
        public const string TextCommands = "TextCommands";
        public const string TextLinks = "TextLinks";
        public const string TextViews = "TextViews";
        public const string ThirdPartyExtensions = "ThirdPartyExtensions";
        public const string ToolWindows = "ToolWindows";
        public const string UndoStack = "UndoStack";
        public const string Version = "Version";
        public const string ViewPane = "ViewPane";
        public const string VSSettings = "VSSettings";
        public const string Windows = "Windows";
        public const string Wizards = "Wizards";
        public const string XPO = "XPO";
        public const string Navigation = "Navigation";
        public const string FeatureUI = "FeatureUI";
        public const string UnitTests = "UnitTestService";
        public const string Adornments = "Adornments";
        public const string TextClassification = "TextClassification";
        public const string Searcher = "Searchers";
    }
}
