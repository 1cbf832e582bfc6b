/*
 * Same shape as the changed-items arguments but typed to renamed items; the stored array is
 * returned without copying.
 */
using System;

namespace DevExpress.SolriNex.Core
{
    public class SolutionItemsRenamedEventArgs : EventArgs
    {
        private RenamedSolutionItem[] _Changes;

        public SolutionItemsRenamedEventArgs(RenamedSolutionItem[] changes)
        {
            _Changes = changes;
        }

        public RenamedSolutionItem[] Changes
        {
            get { return _Changes; }
        }
    }
}
