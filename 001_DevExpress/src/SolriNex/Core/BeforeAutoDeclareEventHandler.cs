/*
 * Single-argument callback that receives its event data without a sender.
 */
namespace DevExpress.SolriNex.Core
{
    public delegate void BeforeAutoDeclareEventHandler(BeforeAutoDeclareEventArgs ea);
}
