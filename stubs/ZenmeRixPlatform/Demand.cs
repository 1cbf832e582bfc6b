// Stand-in for the vendor platform's load-on-demand kinds (DevExpress.SolriNex.Common): when an
// item is loaded, and how a demand for it ended.
namespace DevExpress.SolriNex.Common
{
    public enum DemandType
    {
        Hard,
        Lazy,
        User,
        Notify,
        Action,
        Service,
        Options,
        OptionsPage,
        TextCommand,
        ToolWindow,
        ViewPane,
        ExtensionRegistered
    }

    public enum DemandResult
    {
        NotFound,
        Failed,
        CantSatisfy,
        InitializationFailed,
        ServiceNotPresent,
        ExtensionTypeFound,
        IssueForThisExtensionNameNotFound,
        ShouldDisableFeatures
    }
}
