/*
 * Asks handlers whether a language ID is supported; handlers report through Handled. SetValues
 * stores the ID and resets Handled to false, while ClearValues only clears the ID.
 */
using System.Windows.Forms;

namespace DevExpress.SolriNex.Core
{
    public class LanguageSupportedEventArgs
    {
        // Private data members
        private string languageID;
        private bool handled;

        // Initializers
        public LanguageSupportedEventArgs()
        {
            ClearValues();
        }
        public LanguageSupportedEventArgs(string languageID)
        {
            SetValues(languageID);
        }
        internal void SetValues(string languageID)
        {
            this.languageID = languageID;
            this.handled = false;
        }
        internal void ClearValues()
        {
            this.languageID = null;
        }

        // Public properties
        public string LanguageID { get { return languageID; } }
        public bool Handled { get { return handled; } set { handled = value; } }
    }
}
