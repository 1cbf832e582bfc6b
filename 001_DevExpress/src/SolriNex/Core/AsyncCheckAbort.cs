/*
 * Parameterless delegate that returns a bool to its caller.
 */
namespace DevExpress.SolriNex.Core
{
    public delegate bool AsyncAvailabilityCheckAbortedHandler();
}
