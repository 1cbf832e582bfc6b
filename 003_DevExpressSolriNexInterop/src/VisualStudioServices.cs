/*
 * Wraps the shared Services.QueryService call in typed lookups of host services. Each request
 * pairs a service identifier with an interface identifier, and the object returned is cast with
 * as, which gives null for a null result or for one that isn't the interface. The properties query
 * again on every read and keep nothing, so a caller that uses a service repeatedly pays for a
 * query each time.
 */
using System;
using Microsoft.VisualStudio.Shell.Interop;
using Microsoft.VisualStudio.TextManager.Interop;
using DevExpress.SolriNex.Interop;

namespace DevExpress.ZenmeRix.Interop
{
    /// <summary>
    /// The host's services typed with the host's own interop interfaces, queried through the same
    /// service provider as Services (started with the host's automation object).
    /// </summary>
    public static class VisualStudioServices
    {
        /// <summary>
        /// T must be a reference type for the as cast. Its GUID is read from the type, so T should
        /// carry the Guid attribute of the COM interface wanted; otherwise typeof(T).GUID is a
        /// generated value the host won't know.
        /// </summary>
        public static T Query<T>(Guid serviceId) where T : class
        {
            return Services.QueryService(serviceId, typeof(T).GUID) as T;
        }

        /// <summary>
        /// TService is used only for its GUID, as the service identifier; it is never created or
        /// cast to, so it needs no constraint. For example, Query&lt;SVsUIShell, IVsUIShell&gt;()
        /// asks for the SVsUIShell service and wants its IVsUIShell interface.
        /// </summary>
        public static TInterface Query<TService, TInterface>() where TInterface : class
        {
            return Query<TInterface>(typeof(TService).GUID);
        }

        /// <summary>
        /// A language service is looked up by the language's identifier rather than by a service
        /// type's GUID, and is asked for as IVsLanguageInfo.
        /// </summary>
        public static IVsLanguageInfo QueryLanguageService(Guid languageServiceId)
        {
            return Query<IVsLanguageInfo>(languageServiceId);
        }

        public static IVsCmdNameMapping VsCmdNameMapping { get { return Query<SVsCmdNameMapping, IVsCmdNameMapping>(); } }
        public static IVsFontAndColorStorage VsFontAndColorStorage { get { return Query<SVsFontAndColorStorage, IVsFontAndColorStorage>(); } }
        /// <summary>
        /// VsHiddenTextManager, VsTextManager and VsTextManager2 all query the SVsTextManager
        /// service, each asking it for a different interface.
        /// </summary>
        public static IVsHiddenTextManager VsHiddenTextManager { get { return Query<SVsTextManager, IVsHiddenTextManager>(); } }
        public static IVsLinkedUndoTransactionManager VsLinkedUndoTransactionManager { get { return Query<SVsLinkedUndoTransactionManager, IVsLinkedUndoTransactionManager>(); } }
        public static IVsQueryEditQuerySave2 VsQueryEditQuerySave { get { return Query<SVsQueryEditQuerySave, IVsQueryEditQuerySave2>(); } }
        public static IVsRunningDocumentTable VsRunningDocumentTable { get { return Query<SVsRunningDocumentTable, IVsRunningDocumentTable>(); } }
        public static IVsSccManager2 VsSccManager { get { return Query<SVsSccManager, IVsSccManager2>(); } }
        public static IVsSccToolsOptions VsSccToolsOptions { get { return Query<SVsSccToolsOptions, IVsSccToolsOptions>(); } }
        public static IVsDebugger VsShellDebugger { get { return Query<SVsShellDebugger, IVsDebugger>(); } }
        public static IVsMonitorSelection VsShellMonitorSelection { get { return Query<SVsShellMonitorSelection, IVsMonitorSelection>(); } }
        public static IVsSolution VsSolution { get { return Query<SVsSolution, IVsSolution>(); } }
        public static IVsSolutionBuildManager2 VsSolutionBuildManager { get { return Query<SVsSolutionBuildManager, IVsSolutionBuildManager2>(); } }
        public static IVsTextManager VsTextManager { get { return Query<SVsTextManager, IVsTextManager>(); } }
        public static IVsTextManager2 VsTextManager2 { get { return Query<SVsTextManager, IVsTextManager2>(); } }
        /// <summary>
        /// The toolbox service is asked for its clipboard cycler interface, not for a toolbox
        /// interface.
        /// </summary>
        public static IVsToolboxClipboardCycler VsToolboxClipboardCycler { get { return Query<SVsToolbox, IVsToolboxClipboardCycler>(); } }
        public static IVsTrackProjectDocuments2 VsTrackProjectDocuments { get { return Query<SVsTrackProjectDocuments, IVsTrackProjectDocuments2>(); } }
        public static IVsUIShell VsUIShell { get { return Query<SVsUIShell, IVsUIShell>(); } }
    }
}
