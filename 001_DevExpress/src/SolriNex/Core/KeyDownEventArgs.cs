/*
 * Key-down event data; key code and state handling live in the base.
 */
namespace DevExpress.SolriNex.Core
{
    public class KeyDownEventArgs : BaseKeyEventArgs
    {
        internal KeyDownEventArgs(int keyCode, int keyState) : base(keyCode, keyState) { }
    }
}
