/*
 * Gives handlers a string collection to append tech support steps to. The collection is created
 * once and only emptied on reset, so Steps always returns the same object.
 */
using System;
using System.Collections.Specialized;

namespace DevExpress.SolriNex.Core
{
    public class GetTechSupportTextEventArgs : EventArgs
    {
        // Private data members
        StringCollection _Steps;
        string value = string.Empty;

        public GetTechSupportTextEventArgs()
        {
            _Steps = new StringCollection();
            ClearValues();
        }
        internal void ClearValues()
        {
            if (_Steps != null)
                _Steps.Clear();
        }

        // Properties
        public StringCollection Steps { get { return _Steps; } }
    }
}
