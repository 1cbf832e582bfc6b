/*
 * Caret-move callback that receives only its event arguments, with no sender.
 */
namespace DevExpress.SolriNex.Core
{
    public delegate void CaretMovedEventHandler(CaretMovedEventArgs ea);
}
