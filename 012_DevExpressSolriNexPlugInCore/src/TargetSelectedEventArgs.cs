/*
 * Event data for a chosen target: the picked TargetPickerLocation and a caller-supplied state
 * object, filled through SetValues and emptied through ClearValues.
 */
namespace DevExpress.SolriNex.PlugInCore {
    using System;
    using DevExpress.SolriNex.Core;

    public class TargetSelectedEventArgs : EventArgs {
        TargetPickerLocation _Location;
        object _State;

        public TargetSelectedEventArgs() {
            ClearValues();
        }

        /// <summary>
        /// A null location is ignored entirely, leaving both the previous location and state in
        /// place.
        /// </summary>
        protected internal void SetValues(TargetPickerLocation location, object state) {
            if (location == null)
                return;
            _Location = location;
            _State = state;
        }
        protected internal void ClearValues() {
            _Location = null;
            _State = null;
        }

        public TargetPickerLocation Location { get { return _Location; } }
        public object State {
            get { return _State; }
            set { _State = value; }
        }
    }
}
