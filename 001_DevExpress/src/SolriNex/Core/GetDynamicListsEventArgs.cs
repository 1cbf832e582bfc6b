/*
 * Gives handlers a collection to fill with dynamic lists.
 */
using System;
using System.ComponentModel;

namespace DevExpress.SolriNex.Core
{
    public class GetDynamicListsEventArgs : EventArgs
    {
        private DynamicListCollection _DynamicLists;

        public GetDynamicListsEventArgs()
        {
            ClearValues();
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public virtual void ClearValues()
        {
            // The earlier collection is emptied and then replaced. A reference to the old Lists
            // object therefore ends up empty and is no longer the one this event returns.
            if (_DynamicLists != null)
            {
                _DynamicLists.Clear();
            }
            _DynamicLists = new DynamicListCollection();
        }
        public DynamicListCollection Lists { get { return _DynamicLists; } }
    }
}
