/*
 * Profiling contract in which callers ask whether an event or area needs profiling, then wrap the
 * work in StartTask and pass the returned task to EndTask.
 */
using DevExpress.SolriNex.Common;

namespace DevExpress.SolriNex.Core
{
    public interface IProfilingEngine
    {
        bool NeedProfileEvent(EventNexus.SolriNexEventKey key);
        IProfilingTask StartTask(string name);
        void EndTask(IProfilingTask task);
        bool NeedProfileContentProviders { get; }
        bool NeedProfileParsing { get; }
        bool NeedProfileResolving { get; }
        bool NeedProfileTemplates { get; }
        bool NeedProfileDocumentClosing { get; }
        bool LogToDisk { get; }
    }
}
