/*
 * Gathers the identifiers used with QueryService. typeof(T).GUID reads each declaration's Guid
 * attribute once, when the class is first used, so a wrong attribute on a declaration gives a
 * wrong identifier here. Without the attribute the runtime generates a value that the host will
 * not recognise. The private constructor leaves the class a holder of static fields only.
 */
using System;
using EnvDTE;

namespace DevExpress.SolriNex.Interop.VSIP
{
    /// <summary>
    /// Service (SID_) and interface (IID_) identifiers that Services passes to QueryService, taken
    /// from the interface declarations.
    /// </summary>
    public sealed class Guids
    {
        /// <summary>
        /// Each SID_ field names a service; the matching IID_ field is passed with it as riid to
        /// get that service's interface.
        /// </summary>
        public static readonly Guid SID_SLocalRegistry = typeof(SLocalRegistry).GUID;
        public static readonly Guid SID_SUIHostCommandDispatcher = typeof(SUIHostCommandDispatcher).GUID;
        public static readonly Guid SID_SUIHostLocale = typeof(SUIHostLocale).GUID;
        public static readonly Guid SID_SVsCmdNameMapping = typeof(SVsCmdNameMapping).GUID;
        /// <summary>
        /// The service identifier is taken from the interface type itself, so SID_SVsExtensibility
        /// equals IID_IVsExtensibility.
        /// </summary>
        public static readonly Guid SID_SVsExtensibility = typeof(IVsExtensibility).GUID;
        public static readonly Guid SID_SVsFileChangeEx = typeof(SVsFileChangeEx).GUID;
        public static readonly Guid SID_SVsFontAndColorStorage = typeof(SVsFontAndColorStorage).GUID;
        /// <summary>
        /// As with extensibility, SID_SVsHelp and IID_IVsHelp are the same value.
        /// </summary>
        public static readonly Guid SID_SVsHelp = typeof(IVsHelp).GUID;
        public static readonly Guid SID_SVsLinkedUndoTransactionManager = typeof(SVsLinkedUndoTransactionManager).GUID;
        public static readonly Guid SID_SVsRunningDocumentTable = typeof(SVsRunningDocumentTable).GUID;
        public static readonly Guid SID_SVsShell = typeof(SVsShell).GUID;
        /// <summary>
        /// The debugger service is paired with IID_IVsDebugger, not with an interface named after
        /// the service.
        /// </summary>
        public static readonly Guid SID_SVsShellDebugger = typeof(SVsShellDebugger).GUID;
        public static readonly Guid SID_SVsShellMonitorSelection = typeof(SVsShellMonitorSelection).GUID;
        public static readonly Guid SID_SVsSolution = typeof(SVsSolution).GUID;
        public static readonly Guid SID_SVsSolutionBuildManager = typeof(SVsSolutionBuildManager).GUID;
        public static readonly Guid SID_SVsStatusbar = typeof(SVsStatusbar).GUID;
        public static readonly Guid SID_SVsTextManager = typeof(SVsTextManager).GUID;
        public static readonly Guid SID_SVsTextOut = typeof(SVsTextOut).GUID;
        public static readonly Guid SID_SVsToolbox = typeof(SVsToolbox).GUID;
        /// <summary>
        /// This service is paired with IID_IVsToolboxDataProvider.
        /// </summary>
        public static readonly Guid SID_SVsToolboxActiveXDataProvider = typeof(SVsToolboxActiveXDataProvider).GUID;
        /// <summary>
        /// Its interface is asked for in its second version, IID_IVsTrackProjectDocuments2.
        /// </summary>
        public static readonly Guid SID_SVsTrackProjectDocuments = typeof(SVsTrackProjectDocuments).GUID;
        public static readonly Guid SID_SVsUIShell = typeof(SVsUIShell).GUID;
        public static readonly Guid SID_SVsUIShellOpenDocument = typeof(SVsUIShellOpenDocument).GUID;

        public static readonly Guid IID_ILocalRegistry = typeof(ILocalRegistry).GUID;
        /// <summary>
        /// The locale service is asked for the second version of its interface.
        /// </summary>
        public static readonly Guid IID_IUIHostLocale2 = typeof(IUIHostLocale2).GUID;
        public static readonly Guid IID_IVsCmdNameMapping = typeof(IVsCmdNameMapping).GUID;
        public static readonly Guid IID_IVsDebugger = typeof(IVsDebugger).GUID;
        public static readonly Guid IID_IVsExtensibility = typeof(IVsExtensibility).GUID;
        public static readonly Guid IID_IVsFileChangeEx = typeof(IVsFileChangeEx).GUID;
        public static readonly Guid IID_IVsFontAndColorStorage = typeof(IVsFontAndColorStorage).GUID;
        public static readonly Guid IID_IVsHelp = typeof(IVsHelp).GUID;
        /// <summary>
        /// IID_IVsHiddenTextManager, IID_IVsLanguageInfo and IID_IVsToolboxClipboardCycler have no
        /// SID_ field beside them in this class.
        /// </summary>
        public static readonly Guid IID_IVsHiddenTextManager = typeof(IVsHiddenTextManager).GUID;
        public static readonly Guid IID_IVsLanguageInfo = typeof(IVsLanguageInfo).GUID;
        public static readonly Guid IID_IVsLinkedUndoTransactionManager = typeof(IVsLinkedUndoTransactionManager).GUID;
        public static readonly Guid IID_IVsMonitorSelection = typeof(IVsMonitorSelection).GUID;
        public static readonly Guid IID_IVsRunningDocumentTable = typeof(IVsRunningDocumentTable).GUID;
        public static readonly Guid IID_IVsShell = typeof(IVsShell).GUID;
        /// <summary>
        /// These three names are fully qualified, so each GUID is read from the
        /// Microsoft.VisualStudio.Shell.Interop declaration and not from any same-named type in
        /// this namespace or in EnvDTE.
        /// </summary>
        public static readonly Guid IID_IVsSolution = typeof(Microsoft.VisualStudio.Shell.Interop.IVsSolution).GUID;
        public static readonly Guid IID_IVsSolutionBuildManager = typeof(Microsoft.VisualStudio.Shell.Interop.IVsSolutionBuildManager).GUID;
        public static readonly Guid IID_IVsStatusbar = typeof(IVsStatusbar).GUID;
        public static readonly Guid IID_IVsTextManager = typeof(IVsTextManager).GUID;
        public static readonly Guid IID_IVsTextOut = typeof(IVsTextOut).GUID;
        public static readonly Guid IID_IVsToolbox = typeof(Microsoft.VisualStudio.Shell.Interop.IVsToolbox).GUID;
        public static readonly Guid IID_IVsToolboxClipboardCycler = typeof(IVsToolboxClipboardCycler).GUID;
        public static readonly Guid IID_IVsToolboxDataProvider = typeof(IVsToolboxDataProvider).GUID;
        public static readonly Guid IID_IVsTrackProjectDocuments2 = typeof(IVsTrackProjectDocuments2).GUID;
        public static readonly Guid IID_IVsUIShell = typeof(IVsUIShell).GUID;
        public static readonly Guid IID_IVsUIShellOpenDocument = typeof(IVsUIShellOpenDocument).GUID;

        private Guids()
        {
        }
    }
}
