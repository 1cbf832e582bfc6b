/*
 * Declares the handler type that gets a sender and GetMetricComparerEventArgs.
 */
namespace DevExpress.SolriNex.Extensions
{
    public delegate void GetMetricComparerEventHandler(object sender, GetMetricComparerEventArgs e);
}
