// Stand-in for the vendor platform's plug-in contract (DevExpress.SolriNex.Common.IPlugIn): what
// the plug-in core calls on a plug-in it loads (a tool window's plug-in is finalized when the
// window closes).
namespace DevExpress.SolriNex.Common
{
    public interface IPlugIn
    {
        void InitializePlugIn();
        void FinalizePlugIn();
    }
}
