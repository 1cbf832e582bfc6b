/*
 * Availability-check callback that receives only its event arguments.
 */
namespace DevExpress.SolriNex.Core
{
    public delegate void CheckActionAvailabilityEventHandler(CheckActionAvailabilityEventArgs ea);
}
