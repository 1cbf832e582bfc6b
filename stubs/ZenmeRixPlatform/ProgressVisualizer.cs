// Stand-in for the vendor platform's progress visualizer contract (DevExpress.SolriNex.Common.Processing):
// the progress window the plug-in core's progress service hands out, which the code model's
// searchers report to as their processing viewer.
namespace DevExpress.SolriNex.Common.Processing
{
    public interface IProgressVisualizer : IProcessingViewer
    {
    }
}
