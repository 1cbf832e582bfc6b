/*
 * Narrows the dynamic list request to a list name and language ID, and reuses the base collection
 * that handlers fill.
 */
using System;
using System.ComponentModel;

namespace DevExpress.SolriNex.Core
{
    public class GetNamedDynamicListsEventArgs : GetDynamicListsEventArgs
    {
        // Private data members
        private string _Name;
        private string _LanguageID;

        public GetNamedDynamicListsEventArgs()
        {
            ClearValues();
        }
        public GetNamedDynamicListsEventArgs(string name, string languageID)
        {
            SetValues(name, languageID);
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void SetValues(string name, string languageID)
        {
            // Clearing first resets Name to empty and gives the event a fresh list collection
            // before the new values are stored.
            ClearValues();
            _LanguageID = languageID;
            _Name = name;
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override void ClearValues()
        {
            _Name = String.Empty;
            base.ClearValues();
        }
        // Properties
        public string LanguageID { get { return _LanguageID; } }
        public string Name { get { return _Name; } }
    }
}
