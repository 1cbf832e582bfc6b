/*
 * Declares the handler type that gets a sender and SelectionInversionEventArgs.
 */
using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.Extensions
{
    public delegate void SelectionInversionEventHandler(object sender, SelectionInversionEventArgs e);
}
