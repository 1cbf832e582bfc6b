/*
 * State-change callback that receives only its event arguments.
 */
namespace DevExpress.SolriNex.Core
{
    public delegate void SolriNexStateChangedEventHandler(SolriNexStateChangedEventArgs ea);
}
