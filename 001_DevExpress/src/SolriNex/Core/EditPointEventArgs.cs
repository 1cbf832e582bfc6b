/*
 * Carries the EditPoint an event refers to. The parameterless form starts with no point, and
 * SetValues and ClearValues let one instance be refilled and reset for reuse.
 */
using System;

namespace DevExpress.SolriNex.Core
{
    public class EditPointEventArgs : EventArgs
    {
        private EditPoint _EditPoint;

        public EditPointEventArgs()
        {
            ClearValues();
        }
        public EditPointEventArgs(EditPoint point)
        {
            SetValues(point);
        }
        internal void ClearValues()
        {
            _EditPoint = null;
        }
        internal void SetValues(EditPoint point)
        {
            _EditPoint = point;
        }
        // Properties
        public EditPoint EditPoint { get { return _EditPoint; } }
    }
}
