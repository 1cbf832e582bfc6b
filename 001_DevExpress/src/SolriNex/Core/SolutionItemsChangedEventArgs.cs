/*
 * Event arguments that wrap the changed-item array; the getter returns the stored array itself, so
 * callers share it and can alter it.
 */
using System;

namespace DevExpress.SolriNex.Core
{
    public class SolutionItemsChangedEventArgs : EventArgs
    {
        private ChangedSolutionItem[] _Changes;

        public SolutionItemsChangedEventArgs(ChangedSolutionItem[] changes)
        {
            _Changes = changes;
        }

        public ChangedSolutionItem[] Changes
        {
            get { return _Changes; }
        }
    }
}
