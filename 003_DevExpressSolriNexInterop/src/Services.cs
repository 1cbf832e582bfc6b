/*
 * Keeps process-wide static references to Visual Studio shell services, obtained through the OLE
 * service provider that the DTE object exposes. Start stores the DTE, casts it to the provider and
 * fetches the text-output service at once. Every other service property queries the provider the
 * first time it is read and keeps the result in a static field. Stop clears the DTE, the provider
 * and all cached fields; after that, ApplicationObject, OleServiceProvider and QueryService throw
 * ObjectDisposedException. A failed or empty query is logged and gives null, and since null is not
 * cached, the next read queries again.
 */
using System;
using System.Runtime.InteropServices;
using DevExpress.SolriNex.Diagnostics.Internal;
using DevExpress.SolriNex.Interop.OLE;
using OLE = DevExpress.SolriNex.Interop.OLE;
using VSIP = DevExpress.SolriNex.Interop.VSIP;
using DevExpress.ZenmeRix.Win32;
using EnvDTE;

namespace DevExpress.SolriNex.Interop
{
    /// <summary>
    /// Contains shortcut properties for getting most frequently used VSIP services.
    /// </summary>
    public sealed class Services
    {

        #region private fields

        // Service references.
        private static DTE _ApplicationObject;
        /// <summary>
        /// Set only by Start and cleared by Stop; QueryService and OleServiceProvider refuse to
        /// work while it is null.
        /// </summary>
        private static OLE.IServiceProvider m_ServiceProvider;

        /// <summary>
        /// Lazy caches: each stays null until its property is read and the query succeeds, and Stop
        /// resets every one of them.
        /// </summary>
        private static VSIP.ILocalRegistry3 _LocalRegistry;
        private static OLE.IOleCommandTarget _UIHostCommandDispatcher;
        private static VSIP.IUIHostLocale2 _UIHostLocale;
        private static VSIP.IVsCmdNameMapping _VsCmdNameMapping;
        private static EnvDTE.IVsExtensibility _VsExtensibility;
        private static VSIP.IVsFileChangeEx _VsFileChangeEx;
        private static VSIP.IVsFontAndColorStorage _VsFontAndColorStorage;
        private static VSIP.IVsHelp _VsHelp;
        private static VSIP.IVsHiddenTextManager _VsHiddenTextManager;
        private static VSIP.IVsLinkedUndoTransactionManager _VsLinkedUndoTransactionManager;
        private static VSIP.IVsRunningDocumentTable _VsRunningDocumentTable;
        private static VSIP.IVsShell _VsShell;
        private static VSIP.IVsMonitorSelection _VsShellMonitorSelection;
        private static VSIP.IVsDebugger _VsShellDebugger;
        private static VSIP.IVsSolution2 _VsSolution;
        private static VSIP.IVsSolutionBuildManager2 _VsSolutionBuildManager;
        private static VSIP.IVsStatusbar _VsStatusbar;
        private static VSIP.IVsTextManager _VsTextManager;
        private static VSIP.IVsTextOut _VsTextOut;
        private static VSIP.IVsToolbox2 _VsToolbox;
        private static VSIP.IVsToolboxDataProvider _VsToolboxActiveXDataProvider;
        private static VSIP.IVsToolboxClipboardCycler _VsToolboxClipboardCycler;
        private static VSIP.IVsTrackProjectDocuments2 _VsTrackProjectDocuments;
        private static VSIP.IVsUIShell _VsUIShell;
        private static VSIP.IVsUIShellOpenDocument _VsUIShellOpenDocument;

        #endregion

        /// <summary>
        /// Constructor.
        /// </summary>
        private Services()
        {
            // Intentionally left empty.
        }

        /// <summary>
        /// Gets the Guids of all the registered language services.
        /// </summary>
        public Guid[] GetAllLanguageServiceIds()
        {
            // Each failing step logs and returns an empty array instead of throwing, so every path
            // returns a non-null array.
            VSIP.IVsEnumGUID enumServiceId;

            // Get a list of all registered language services.
            VSIP.IVsTextManager textManager = VsTextManager;
            // A null here means the lazy query for the text manager failed or the object lacked
            // the interface.
            if (textManager == null)
                return new Guid[0];
            int hr = textManager.EnumLanguageServices(out enumServiceId);
            if (HResult.Failed(hr))
            {
                Log.SendErrorWithStackTrace("Bad HRESULT (0x{0:x8}) returned from IVsTextManager.EnumLanguageServices().", hr);
                return new Guid[0];
            }
            else if (enumServiceId == null)
            {
                Log.SendWarningWithStackTrace("NULL returned from IVsTextManager.EnumLanguageServices().");
                return new Guid[0];
            }

            uint serviceCount;

            // Get the count of registered language services.
            hr = enumServiceId.GetCount(out serviceCount);
            if (HResult.Failed(hr))
            {
                Log.SendErrorWithStackTrace("Bad HRESULT (0x{0:x8}) returned from IVsEnumGUID.GetCount().", hr);
                return new Guid[0];
            }
            else if (serviceCount < 0)
            {
                Log.SendWarningWithStackTrace("Invalid count ({0}) returned from IVsEnumGUID.GetCount().", serviceCount);
                return new Guid[0];
            }

            // The array is sized to the reported count and filled by a single Next call.
            Guid[] serviceIds = new Guid[serviceCount];
            uint fetchedCount;

            // Fetch all the registered language services.
            hr = enumServiceId.Next(serviceCount, serviceIds, out fetchedCount);
            if (HResult.Failed(hr))
            {
                Log.SendErrorWithStackTrace("Bad HRESULT (0x{0:x8}) returned from IVsEnumGUID.Next().", hr);
                return new Guid[0];
            }

            return serviceIds;
        }

        #region public static Methods

        /// <summary>
        /// Asks the provider for a raw interface pointer, wraps it in a runtime callable wrapper
        /// and then releases the reference the call handed back, so that the wrapper holds its own
        /// reference. The release sits in finally so it runs even if wrapping throws. A failed
        /// HRESULT or a zero pointer is logged with both Guids and returns null.
        /// </summary>
        public static object QueryService(Guid serviceId, Guid interfaceId)
        {
            if (m_ServiceProvider == null)
                throw new ObjectDisposedException("OleServiceProvider");

            IntPtr ppvService;
            int hr = m_ServiceProvider.QueryService(ref serviceId, ref interfaceId, out ppvService);

            if (HResult.Failed(hr))
            {
                Log.SendErrorWithStackTrace("Bad HRESULT (0x{0:x8}) returned from IOleServiceProvider.QueryService(guidService = {1:b}, riid = {2:b})", hr, serviceId, interfaceId);
                return null;
            }

            if (ppvService == IntPtr.Zero)
            {
                Log.SendErrorWithStackTrace("Null service returned from IOleServiceProvider.QueryService(guidService = {0:b}, riid = {1:b})", serviceId, interfaceId);
                return null;
            }
            
            object service;

            try
            {
                service = Marshal.GetObjectForIUnknown(ppvService);
            }
            finally
            {
                Marshal.Release(ppvService);
            }

            return service;
        }

        /// <summary>
        /// Requests IUnknown, so the result is the service's base object; a cast on the returned
        /// wrapper then asks for any other interface.
        /// </summary>
        public static object QueryService(Guid serviceId)
        {
            return QueryService(serviceId, OLE.Guids.IID_IUnknown);
        }

        /// <summary>
        /// Returns null both when the query fails and when the object does not implement the
        /// managed IVsLanguageInfo interface.
        /// </summary>
        public static VSIP.IVsLanguageInfo QueryLanguageService(Guid languageServiceId)
        {
            return QueryService(languageServiceId, VSIP.Guids.IID_IVsLanguageInfo) as VSIP.IVsLanguageInfo;
        }

        /// <summary>
        /// Runs the same query without the cast, for callers that need the object as it came back.
        /// </summary>
        public static object QueryLanguageServiceObj(Guid languageServiceId)
        {
            return QueryService(languageServiceId, VSIP.Guids.IID_IVsLanguageInfo);
        }

        #endregion

        #region internal methods

        /// <summary>
        /// Must run before any service is read. If the DTE is not a service provider, the failure
        /// is only logged, and later reads then throw ObjectDisposedException. The text-output
        /// service is fetched here at once, not on first use.
        /// </summary>
        public static void Start(DTE dte)
        {
            _ApplicationObject = dte;

            m_ServiceProvider = dte as OLE.IServiceProvider;
            if (m_ServiceProvider == null)
                Log.SendError("Could not get service provider!");

            if (m_ServiceProvider != null)
                _VsTextOut = Services.QueryService(VSIP.Guids.SID_SVsTextOut, VSIP.Guids.IID_IVsTextOut) as VSIP.IVsTextOut;
        }

        /// <summary>
        /// Only drops references and calls no release on the COM objects. The log level is raised
        /// for the duration and restored in finally, even if clearing throws.
        /// </summary>
        public static void Stop()
        {
            Log.IncreaseLevel("Internal services: Stopping");
            try
            {
                _ApplicationObject = null;
                m_ServiceProvider = null;

                _LocalRegistry = null;
                _UIHostCommandDispatcher = null;
                _UIHostLocale = null;
                _VsCmdNameMapping = null;
                _VsExtensibility = null;
                _VsFileChangeEx = null;
                _VsFontAndColorStorage = null;
                _VsHelp = null;
                _VsHiddenTextManager = null;
                _VsLinkedUndoTransactionManager = null;
                _VsRunningDocumentTable = null;
                _VsShell = null;
                _VsShellDebugger = null;
                _VsShellMonitorSelection = null;
                _VsSolution = null;
                _VsSolutionBuildManager = null;
                _VsStatusbar = null;
                _VsTextManager = null;
                _VsTextOut = null;
                _VsToolbox = null;
                _VsToolboxActiveXDataProvider = null;
                _VsToolboxClipboardCycler = null;
                _VsTrackProjectDocuments = null;
                _VsUIShell = null;
                _VsUIShellOpenDocument = null;
            }
            finally
            {
                Log.DecreaseLevel();
            }
        }

        #endregion

        // DTE object
        public static DTE ApplicationObject
        {
            // Throws instead of returning null, both before Start and after Stop.
            get
            {
                if (_ApplicationObject == null)
                    throw new ObjectDisposedException("ApplicationObject");
                return _ApplicationObject;
            }
        }

        // Core service provider
        public static OLE.IServiceProvider OleServiceProvider
        {
            // Uses the same guard as QueryService, so callers see one exception type when the
            // provider is gone.
            get
            {
                if (m_ServiceProvider == null)
                    throw new ObjectDisposedException("OleServiceProvider");
                return m_ServiceProvider;
            }
        }

        // Local registry
        public static VSIP.ILocalRegistry3 LocalRegistry
        {
            // This pattern is shared by every service property below: query on first read, cast to
            // the wanted managed interface, then cache. The IID requested can differ from the
            // interface cast to, as here. The cast goes through the wrapper and gives null unless
            // the object also implements ILocalRegistry3, and that null is queried again on the
            // next read.
            get
            {
                if (_LocalRegistry == null)
                    _LocalRegistry = Services.QueryService(VSIP.Guids.SID_SLocalRegistry, VSIP.Guids.IID_ILocalRegistry) as VSIP.ILocalRegistry3;

                return _LocalRegistry;
            }
        }

        // UI host command dispatcher
        public static OLE.IOleCommandTarget UIHostCommandDispatcher
        {
            get
            {
                // The IID comes from the OLE Guids class, while the service id comes from the VSIP
                // one.
                if (_UIHostCommandDispatcher == null)
                    _UIHostCommandDispatcher = Services.QueryService(VSIP.Guids.SID_SUIHostCommandDispatcher, OLE.Guids.IID_IOleCommandTarget) as OLE.IOleCommandTarget;

                return _UIHostCommandDispatcher;
            }
        }

        // UI host locale
        public static VSIP.IUIHostLocale2 UIHostLocale
        {
            get
            {
                // Requested directly by the IUIHostLocale2 IID, so the cast matches the interface
                // asked for.
                if (_UIHostLocale == null)
                    _UIHostLocale = Services.QueryService(VSIP.Guids.SID_SUIHostLocale, VSIP.Guids.IID_IUIHostLocale2) as VSIP.IUIHostLocale2;

                return _UIHostLocale;
            }
        }

        // Command name mapping
        public static VSIP.IVsCmdNameMapping VsCmdNameMapping
        {
            get
            {
                if (_VsCmdNameMapping == null)
                    _VsCmdNameMapping = Services.QueryService(VSIP.Guids.SID_SVsCmdNameMapping, VSIP.Guids.IID_IVsCmdNameMapping) as VSIP.IVsCmdNameMapping;

                return _VsCmdNameMapping;
            }
        }

        // VS extensibility
        public static EnvDTE.IVsExtensibility VsExtensibility
        {
            get
            {
                // Cast to the EnvDTE interface type instead of a VSIP one, though the ids still
                // come from VSIP.Guids.
                if (_VsExtensibility == null)
                    _VsExtensibility = Services.QueryService(VSIP.Guids.SID_SVsExtensibility, VSIP.Guids.IID_IVsExtensibility) as EnvDTE.IVsExtensibility;

                return _VsExtensibility;
            }
        }

        // File changes notification service
        public static VSIP.IVsFileChangeEx VsFileChangeEx
        {
            get
            {
                if (_VsFileChangeEx == null)
                    _VsFileChangeEx = Services.QueryService(VSIP.Guids.SID_SVsFileChangeEx, VSIP.Guids.IID_IVsFileChangeEx) as VSIP.IVsFileChangeEx;

                return _VsFileChangeEx;
            }
        }

        // Font and color storage
        public static VSIP.IVsFontAndColorStorage VsFontAndColorStorage
        {
            get
            {
                // Once Stop has run, reading this or any other lazy property reaches QueryService
                // and throws instead of returning null.
                if (_VsFontAndColorStorage == null)
                    _VsFontAndColorStorage = Services.QueryService(VSIP.Guids.SID_SVsFontAndColorStorage, VSIP.Guids.IID_IVsFontAndColorStorage) as VSIP.IVsFontAndColorStorage;

                return _VsFontAndColorStorage;
            }
        }

        // VS help
        public static VSIP.IVsHelp VsHelp
        {
            get
            {
                if (_VsHelp == null)
                    _VsHelp = Services.QueryService(VSIP.Guids.SID_SVsHelp, VSIP.Guids.IID_IVsHelp) as VSIP.IVsHelp;

                return _VsHelp;
            }
        }

        // Hidden text manager
        public static VSIP.IVsHiddenTextManager VsHiddenTextManager
        {
            get
            {
                // Uses the text manager's service id, asking that same service for its hidden-text
                // interface instead of a separate service.
                if (_VsHiddenTextManager == null)
                    _VsHiddenTextManager = Services.QueryService(VSIP.Guids.SID_SVsTextManager, VSIP.Guids.IID_IVsHiddenTextManager) as VSIP.IVsHiddenTextManager;

                return _VsHiddenTextManager;
            }
        }

        // Linked undo transactions
        public static VSIP.IVsLinkedUndoTransactionManager VsLinkedUndoTransactionManager
        {
            get
            {
                if (_VsLinkedUndoTransactionManager == null)
                    _VsLinkedUndoTransactionManager = Services.QueryService(VSIP.Guids.SID_SVsLinkedUndoTransactionManager, VSIP.Guids.IID_IVsLinkedUndoTransactionManager) as VSIP.IVsLinkedUndoTransactionManager;

                return _VsLinkedUndoTransactionManager;
            }
        }

        // Running documents
        public static VSIP.IVsRunningDocumentTable VsRunningDocumentTable
        {
            get
            {
                // The result is kept until Stop, so later reads return the same wrapper without
                // querying again.
                if (_VsRunningDocumentTable == null)
                    _VsRunningDocumentTable = Services.QueryService(VSIP.Guids.SID_SVsRunningDocumentTable, VSIP.Guids.IID_IVsRunningDocumentTable) as VSIP.IVsRunningDocumentTable;

                return _VsRunningDocumentTable;
            }
        }

        // Shell
        public static VSIP.IVsShell VsShell
        {
            get
            {
                if (_VsShell == null)
                    _VsShell = Services.QueryService(VSIP.Guids.SID_SVsShell, VSIP.Guids.IID_IVsShell) as VSIP.IVsShell;

                return _VsShell;
            }
        }

        // Shell debugger service
        public static VSIP.IVsDebugger VsShellDebugger
        {
            get
            {
                // The shell debugger service is requested with the IVsDebugger IID, matching the
                // field's type.
                if (_VsShellDebugger == null)
                    _VsShellDebugger = Services.QueryService(VSIP.Guids.SID_SVsShellDebugger, VSIP.Guids.IID_IVsDebugger) as VSIP.IVsDebugger;

                return _VsShellDebugger;
            }
        }

        // Shell monitor selection service
        public static VSIP.IVsMonitorSelection VsShellMonitorSelection
        {
            get
            {
                // Requested under a service id named for the shell selection monitor, with the
                // IVsMonitorSelection IID.
                if (_VsShellMonitorSelection == null)
                    _VsShellMonitorSelection = Services.QueryService(VSIP.Guids.SID_SVsShellMonitorSelection, VSIP.Guids.IID_IVsMonitorSelection) as VSIP.IVsMonitorSelection;

                return _VsShellMonitorSelection;
            }
        }

        // Solution
        public static VSIP.IVsSolution2 VsSolution
        {
            get
            {
                // Requested by the IVsSolution IID and then cast to IVsSolution2, so it stays null
                // if the object lacks the newer interface.
                if (_VsSolution == null)
                    _VsSolution = Services.QueryService(VSIP.Guids.SID_SVsSolution, VSIP.Guids.IID_IVsSolution) as VSIP.IVsSolution2;

                return _VsSolution;
            }
        }

        // Solution build manager
        public static VSIP.IVsSolutionBuildManager2 VsSolutionBuildManager
        {
            get
            {
                // Requested by the IVsSolutionBuildManager IID and cast to the second version,
                // following the same rule as VsSolution.
                if (_VsSolutionBuildManager == null)
                    _VsSolutionBuildManager = Services.QueryService(VSIP.Guids.SID_SVsSolutionBuildManager, VSIP.Guids.IID_IVsSolutionBuildManager) as VSIP.IVsSolutionBuildManager2;

                return _VsSolutionBuildManager;
            }
        }

        // Statusbar
        public static VSIP.IVsStatusbar VsStatusbar
        {
            get
            {
                // A null result here is logged inside QueryService and leaves the field empty for
                // a retry.
                if (_VsStatusbar == null)
                    _VsStatusbar = Services.QueryService(VSIP.Guids.SID_SVsStatusbar, VSIP.Guids.IID_IVsStatusbar) as VSIP.IVsStatusbar;

                return _VsStatusbar;
            }
        }

        // Text Manager
        public static VSIP.IVsTextManager VsTextManager
        {
            get
            {
                if (_VsTextManager == null)
                    _VsTextManager = Services.QueryService(VSIP.Guids.SID_SVsTextManager, VSIP.Guids.IID_IVsTextManager) as VSIP.IVsTextManager;

                return _VsTextManager;
            }
        }

        // Output window pane
        public static VSIP.IVsTextOut VsTextOut
        {
            get
            {
                // Usually filled by Start already; this query runs only if that eager fetch gave
                // null.
                if (_VsTextOut == null)
                    _VsTextOut = Services.QueryService(VSIP.Guids.SID_SVsTextOut, VSIP.Guids.IID_IVsTextOut) as VSIP.IVsTextOut;

                return _VsTextOut;
            }
        }

        // Toolbox
        public static VSIP.IVsToolbox2 VsToolbox
        {
            get
            {
                // Requested by the IVsToolbox IID and cast to IVsToolbox2.
                if (_VsToolbox == null)
                    _VsToolbox = Services.QueryService(VSIP.Guids.SID_SVsToolbox, VSIP.Guids.IID_IVsToolbox) as VSIP.IVsToolbox2;

                return _VsToolbox;
            }
        }

        // Toolbox's ActiveX data provider
        public static VSIP.IVsToolboxDataProvider VsToolboxActiveXDataProvider
        {
            get
            {
                // Asks the ActiveX data provider service id for the general toolbox data-provider
                // interface.
                if (_VsToolboxActiveXDataProvider == null)
                    _VsToolboxActiveXDataProvider = Services.QueryService(VSIP.Guids.SID_SVsToolboxActiveXDataProvider, VSIP.Guids.IID_IVsToolboxDataProvider) as VSIP.IVsToolboxDataProvider;

                return _VsToolboxActiveXDataProvider;
            }
        }

        // Toolbox clipboard
        public static VSIP.IVsToolboxClipboardCycler VsToolboxClipboardCycler
        {
            get
            {
                // Queries the same toolbox service id as VsToolbox, but for its clipboard-cycling
                // interface.
                if (_VsToolboxClipboardCycler == null)
                    _VsToolboxClipboardCycler = Services.QueryService(VSIP.Guids.SID_SVsToolbox, VSIP.Guids.IID_IVsToolboxClipboardCycler) as VSIP.IVsToolboxClipboardCycler;

                return _VsToolboxClipboardCycler;
            }
        }

        // Track project documents
        public static VSIP.IVsTrackProjectDocuments2 VsTrackProjectDocuments
        {
            get
            {
                // The IID requested and the type cast to are both the second version, so no
                // cross-version cast is involved.
                if (_VsTrackProjectDocuments == null)
                    _VsTrackProjectDocuments = Services.QueryService(VSIP.Guids.SID_SVsTrackProjectDocuments, VSIP.Guids.IID_IVsTrackProjectDocuments2) as VSIP.IVsTrackProjectDocuments2;

                return _VsTrackProjectDocuments;
            }
        }

        // UI shell
        public static VSIP.IVsUIShell VsUIShell
        {
            get
            {
                // Like every property here, it keeps the first successful result until Stop clears
                // it.
                if (_VsUIShell == null)
                    _VsUIShell = Services.QueryService(VSIP.Guids.SID_SVsUIShell, VSIP.Guids.IID_IVsUIShell) as VSIP.IVsUIShell;

                return _VsUIShell;
            }
        }

        // UI shell's open document object
        public static VSIP.IVsUIShellOpenDocument VsUIShellOpenDocument
        {
            get
            {
                // Last cached service. Adding a new one needs a field, a line in Stop and a lazy
                // property like this one.
                if (_VsUIShellOpenDocument == null)
                    _VsUIShellOpenDocument = Services.QueryService(VSIP.Guids.SID_SVsUIShellOpenDocument, VSIP.Guids.IID_IVsUIShellOpenDocument) as VSIP.IVsUIShellOpenDocument;

                return _VsUIShellOpenDocument;
            }
        }
    }
}
