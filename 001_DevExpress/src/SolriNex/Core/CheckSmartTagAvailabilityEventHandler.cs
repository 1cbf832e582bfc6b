/*
 * Returns a bool from a sender and plain EventArgs; this is the synchronous counterpart.
 */
namespace DevExpress.SolriNex.Core
{
    public delegate bool CheckSmartTagAvailabilityEventHandler(object sender, System.EventArgs ea);
}
