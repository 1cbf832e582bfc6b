/*
 * Returns a bool from a sender and plain EventArgs, unlike the void handlers here.
 */
namespace DevExpress.SolriNex.Core
{
    public delegate bool CanShowInContextMenuEventHandler(object sender, System.EventArgs ea);
}
