/*
 * Exposes the Environment > General options as typed properties over the inherited
 * GetPropertyValue and SetPropertyValue, with each property bound to one fixed property name on
 * the page given by Category and Page. The casts to bool and short unbox the returned object, so
 * they succeed only when the stored value has exactly that boxed type.
 */
using System;
using System.ComponentModel;
using EnvDTE;

namespace DevExpress.SolriNex.Core
{
    public class EnvironmentGeneralSettings : VSSettings
    {
        /// <summary>
        /// Internal constructor; callers get an instance through EnvironmentSettings.General.
        /// </summary>
        internal EnvironmentGeneralSettings() : base()
        {
        }
        protected override string Category { get { return "Environment"; } }
        protected override string Page { get { return "General"; } }

        /// <summary>
        /// Hidden from IntelliSense and flagged obsolete. Note that the property is named AtStartup
        /// but reads and writes the option named OnStartup.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        [Obsolete("Use SolriNex.VSSettings.GetAtStartUpValue() and SolriNex.VSSettings.SetAtStartUpValue(). This property is incompatible with Visual Studio 2005 and higher.")]
        public vsStartUp AtStartup
        {
            get { return (vsStartUp)GetPropertyValue("OnStartup"); }
            set { SetPropertyValue("OnStartup", value); }
        }
        public bool ShowStatusBar
        {
            get { return (bool)GetPropertyValue("ShowStatusBar"); }
            set { SetPropertyValue("ShowStatusBar", value); }
        }
        public bool Animations
        {
            get { return (bool)GetPropertyValue("Animations"); }
            set { SetPropertyValue("Animations", value); }
        }
        public short AnimationSpeed
        {
            // Unboxing to short needs a boxed short: a boxed int holding the same number still
            // throws InvalidCastException.
            get { return (short)GetPropertyValue("AnimationSpeed"); }
            set { SetPropertyValue("AnimationSpeed", value); }
        }
        public bool ShowCommandWindowCompletion
        {
            get { return (bool)GetPropertyValue("ShowCommandWindowCompletion"); }
            set { SetPropertyValue("ShowCommandWindowCompletion", value); }
        }
        public short WindowMenuContainsNItems
        {
            get { return (short)GetPropertyValue("WindowMenuContainsNItems"); }
            set { SetPropertyValue("WindowMenuContainsNItems", value); }
        }
        public short MRUListContainsNItems
        {
            get { return (short)GetPropertyValue("MRUListContainsNItems"); }
            set { SetPropertyValue("MRUListContainsNItems", value); }
        }
        public bool CloseButtonActiveTabOnly
        {
            get { return (bool)GetPropertyValue("CloseButtonActiveTabOnly"); }
            set { SetPropertyValue("CloseButtonActiveTabOnly", value); }
        }
        public bool AutohidePinActiveTabOnly
        {
            get { return (bool)GetPropertyValue("AutohidePinActiveTabOnly"); }
            set { SetPropertyValue("AutohidePinActiveTabOnly", value); }
        }
    }
}
