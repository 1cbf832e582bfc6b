/*
 * Passes the changed options pages to handlers; the constructor stores them once.
 */
namespace DevExpress.SolriNex.Core
{
    using System;

    public class OptionsChangedEventArgs : EventArgs
    {
        private OptionsPageCollection _OptionsPages;
        public OptionsChangedEventArgs(OptionsPageCollection aOptionsPages)
        {
            _OptionsPages = aOptionsPages;
        }
        public OptionsPageCollection OptionsPages { get { return _OptionsPages; } }
    }
}
