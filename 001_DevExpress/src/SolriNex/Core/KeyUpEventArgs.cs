/*
 * Key-up event data; key code and state handling live in the base.
 */
namespace DevExpress.SolriNex.Core
{
    public class KeyUpEventArgs : BaseKeyEventArgs
    {
        internal KeyUpEventArgs(int keyCode, int keyState) : base(keyCode, keyState) { }
    }
}
