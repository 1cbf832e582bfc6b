/*
 * Declares the handler type that gets a sender and GetMetricValueEventArgs.
 */
using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.Extensions
{
    public delegate void GetMetricValueEventHandler(object sender, GetMetricValueEventArgs e);
}
