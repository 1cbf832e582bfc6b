/*
 * Supplies the action names for showing the next or previous item, accepting one or all, and
 * suspending.
 */
namespace DevExpress.SolriNex.Core
{
    public interface ITextSelectorHelper
    {
        string GetShowNextActionName();
        string GetShowPreviousActionName();
        string GetAcceptActionName();
        string GetAcceptAllActionName();
        string GetSuspendActionName();
    }
}
