/*
 * Carries the shortcut hint rows offered to handlers. SetValues and ClearValues refill and reset
 * the single reference, and ClearValues is virtual so derived classes can reset their own state
 * too.
 */
using System;

namespace DevExpress.SolriNex.Core
{
    public class GetAvailableShortcutsEventArgs
    {
        // Private data members
        private ShortcutsHintRows _AvailableShortcuts;

        // Initializers
        public GetAvailableShortcutsEventArgs()
        {
            ClearValues();
        }
        public GetAvailableShortcutsEventArgs(ShortcutsHintRows availableShortcuts)
        {
            SetValues(availableShortcuts);
        }
        protected internal void SetValues(ShortcutsHintRows availableShortcuts)
        {
            _AvailableShortcuts = availableShortcuts;
        }
        protected internal virtual void ClearValues()
        {
            _AvailableShortcuts = null;
        }
        public override string ToString()
        {
            // A null value prints as "{AvailableShortcuts = }", because String.Format writes null
            // arguments as empty text.
            return "{" + String.Format("AvailableShortcuts = {0}", _AvailableShortcuts) + "}";
        }

        // Public properties
        public ShortcutsHintRows AvailableShortcuts { get { return _AvailableShortcuts; } }
    }
}
