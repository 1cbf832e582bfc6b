/*
 * Declares the sender-plus-EventArgs handler type used by StateProvider's state events.
 */
using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.Extensions
{
    public delegate void StateEventHandler(object sender, System.EventArgs ea);
}
