/*
 * Carries the marker an event concerns, in a readonly field.
 */
using System;

namespace DevExpress.SolriNex.Core
{
    public class MarkerEventArgs : EventArgs
    {
        public readonly IMarker Marker;
        public MarkerEventArgs(IMarker marker)
        {
            Marker = marker;
        }
    }
}
