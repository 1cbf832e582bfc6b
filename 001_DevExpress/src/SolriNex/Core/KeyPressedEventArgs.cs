/*
 * Key-press event data in which handlers can eat the key and choose whether it is also sent on.
 * Both flags start true.
 */
namespace DevExpress.SolriNex.Core
{
    public class KeyPressedEventArgs : BaseKeyEventArgs
    {
        // Private data
        private bool _ReturnValue = true;
        private bool _SendToZenmeRix = true;

        // Initializing methods
        internal KeyPressedEventArgs(int keyCode, int keyState) : base(keyCode, keyState) { }

        public void EatKey()
        {
            // Nothing here sets the flag back, so once EatKey is called, AlreadyHandled returns
            // true from then on.
            _ReturnValue = false;
        }
        public bool AlreadyHandled()
        {
            return !_ReturnValue;
        }
        public bool KeyIsBeingReleased
        {
            get { return this.GetTransitionStateFlag(); }
        }
        public bool SendToZenmeRix
        {
            get { return _SendToZenmeRix; }
            set { _SendToZenmeRix = value; }
        }
    }
}
