/*
 * Obsolete, editor-hidden event data carrying an office button. The private parameterless
 * constructor means outside code must supply a button.
 */
namespace DevExpress.SolriNex.Core
{
    using System;

    [Obsolete("Use DevExpress.SolriNex.Menus"), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
    public class OfficeButtonEventArgs : EventArgs
    {
        private OfficeButton _Button;
        private OfficeButtonEventArgs() { }
        public OfficeButtonEventArgs(OfficeButton aButton)
        {
            _Button = aButton;
        }
        public OfficeButton Button { get { return _Button; } }
    }
}
