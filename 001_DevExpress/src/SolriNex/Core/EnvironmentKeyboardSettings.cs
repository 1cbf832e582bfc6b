/*
 * Exposes the Environment > Keyboard option Scheme as a string property that is read and written
 * through the inherited GetPropertyValue and SetPropertyValue.
 */
using System;

namespace DevExpress.SolriNex.Core
{
    public class EnvironmentKeyboardSettings : VSSettings
    {
        internal EnvironmentKeyboardSettings() : base()
        {
        }
        protected override string Category { get { return "Environment"; } }
        protected override string Page { get { return "Keyboard"; } }

        public string Scheme
        {
            get { return (string)GetPropertyValue("Scheme"); }
            set { SetPropertyValue("Scheme", value); }
        } 
    }
}
