/*
 * Declares the handler type that gets a sender and ValidMetricEventArgs.
 */
namespace DevExpress.SolriNex.Extensions
{
    public delegate void IsValidMetircEventHandler(object sender, ValidMetricEventArgs e);
}
