/*
 * Carries one language element for events. ClearValues is virtual so derived event data can chain
 * its own reset through it, and the parameterless constructor already calls it.
 */
using System;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
    public class LanguageElementEventArgs : EventArgs
    {
        // Private data members
        private LanguageElement _Element;

        public LanguageElementEventArgs(LanguageElement element)
        {
            _Element = element;
        }
        public LanguageElementEventArgs()
        {
            ClearValues();
        }
        protected internal virtual void ClearValues()
        {
            _Element = null;
        }
        protected internal void SetValues(LanguageElement element)
        {
            _Element = element;
        }

        // Properties
        public LanguageElement Element { get { return _Element; } }
    }
}
