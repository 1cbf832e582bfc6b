/*
 * Text command callback that receives only its execute arguments.
 */
namespace DevExpress.SolriNex.Core
{
    public delegate void ExecuteEventHandler(ExecuteTextCommandEventArgs ea);
}
