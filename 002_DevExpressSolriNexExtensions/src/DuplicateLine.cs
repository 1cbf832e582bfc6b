/*
 * Declares the handler type that gets a sender and DuplicateLineEventArgs.
 */
using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.Extensions
{
    public delegate void GetDuplicateLineEventHandler(object aSender, DuplicateLineEventArgs ea);
}
