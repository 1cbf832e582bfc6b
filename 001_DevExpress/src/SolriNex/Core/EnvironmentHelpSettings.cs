/*
 * Exposes the Environment > Help options as typed properties, each mapping to one fixed name
 * passed to the inherited GetPropertyValue and SetPropertyValue.
 */
using System;

namespace DevExpress.SolriNex.Core
{
    public class EnvironmentHelpSettings : VSSettings
    {
        internal EnvironmentHelpSettings() : base()
        {
        }
        protected override string Category { get { return "Environment"; } }
        protected override string Page { get { return "Help"; } }

        public int PreferredLanguage
        {
            get { return (int)GetPropertyValue("PreferredLanguage"); }
            set { SetPropertyValue("PreferredLanguage", value); }
        }
        public string PreferredCollection
        {
            // A cast to string accepts null, so unlike the bool and int getters this one returns
            // null instead of throwing when the returned value is null.
            get { return (string)GetPropertyValue("PreferredCollection"); }
            set { SetPropertyValue("PreferredCollection", value); }
        }
        public bool External
        {
            get { return (bool)GetPropertyValue("External"); }
            set { SetPropertyValue("External", value); }
        }
    }
}
