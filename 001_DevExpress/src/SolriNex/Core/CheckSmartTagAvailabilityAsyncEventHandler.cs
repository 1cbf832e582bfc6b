/*
 * Returns a bool from a sender and asynchronous availability arguments.
 */
namespace DevExpress.SolriNex.Core
{
    public delegate bool CheckSmartTagAvailabilityAsyncEventHandler(object sender, AsyncAvailabilityEventArgs ea);
}
