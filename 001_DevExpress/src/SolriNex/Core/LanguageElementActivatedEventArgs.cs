/*
 * Reports that the active language element of a document changed. The new element is kept in the
 * base Element and the previous one in OldElement.
 */
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
    public class LanguageElementActivatedEventArgs : LanguageElementEventArgs
    {
        // Private data members
        private Document _Document;
        private LanguageElement _OldElement;

        public LanguageElementActivatedEventArgs(Document document, LanguageElement active, LanguageElement old)
            : base(active)
        {
            _Document = document;
            _OldElement = old;
        }
        protected internal override void ClearValues()
        {
            _Document = null;
            _OldElement = null;
            base.ClearValues();
        }
        protected internal void SetValues(Document document, LanguageElement active, LanguageElement old)
        {
            // Sets the base element first, then this class's document and old element, matching
            // what the constructor does.
            SetValues(active);
            _Document = document;
            _OldElement = old;
        }

        // Properties
        public Document Document { get { return _Document; } }
        public LanguageElement OldElement { get { return _OldElement; } }
    }
}
