/*
 * Reports a language change with the new and previous language IDs. The constructor takes the new
 * ID first and the old one second.
 */
using System;

namespace DevExpress.SolriNex.Core
{
    public class LanguageChangedEventArgs : EventArgs
    {
        // Private
        private string _OldLanguageID;
        private string _LanguageID;

        internal LanguageChangedEventArgs(string languageID, string oldLanguageID)
        {
            _LanguageID = languageID;
            _OldLanguageID = oldLanguageID;
        }
        // Properties
        public string LanguageID { get { return _LanguageID; } }
        public string OldLanguageID { get { return _OldLanguageID; } }

    }
}
