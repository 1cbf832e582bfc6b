/*
 * Exposes a language's editor settings to handlers after its options change. Every property reads
 * through to the stored settings object when accessed, so the values are not a snapshot. The
 * settings object must be non-null, since any property access would otherwise throw a
 * NullReferenceException.
 */
using System;

namespace DevExpress.SolriNex.Core
{
    public class LanguageOptionsChangedEventArgs : EventArgs
    {
        private LanguageSettings _Settings;

        #region Constructors
        internal LanguageOptionsChangedEventArgs(LanguageSettings settings)
        {
            // Only the reference is kept; no values are copied.
            _Settings = settings;
        }
        #endregion

        #region Properties
        public string Language { get { return _Settings.Name; } }

        public Guid LanguageServiceId { get { return _Settings.LanguageServiceId; } }

        public bool AutoListMembers { get { return _Settings.AutoListMembers; } }

        public bool HideAdvancedMembers { get { return _Settings.HideAdvancedMembers; } }

        public bool HotUrls { get { return _Settings.HotUrls; } }

        public int IndentSize { get { return _Settings.IndentSize; } }

        public IndentStyle IndentStyle { get { return _Settings.IndentStyle; } }

        public bool InsertSpaces { get { return _Settings.InsertSpaces; } }

        public bool InsertTabs { get { return _Settings.InsertTabs; } }

        public bool LineNumbers { get { return _Settings.LineNumbers; } }

        public bool NavigationBar { get { return _Settings.NavigationBar; } }

        public bool ParameterInformation { get { return _Settings.ParameterInformation; } }

        public int TabSize { get { return _Settings.TabSize; } }

        public bool VirtualSpace { get { return _Settings.VirtualSpace; } }

        public bool WordWrap { get { return _Settings.WordWrap; } }
        #endregion

    }
}
