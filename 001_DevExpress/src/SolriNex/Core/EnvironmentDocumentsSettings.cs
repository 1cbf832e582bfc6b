/*
 * Exposes the Environment > Documents options as typed properties: each getter passes a fixed
 * property name to the inherited GetPropertyValue and casts the result, and each setter passes the
 * same name and the new value to SetPropertyValue. Category and Page return the two fixed names
 * this class supplies to the VSSettings base, so every property here belongs to one options page.
 */
using System;
using EnvDTE;

namespace DevExpress.SolriNex.Core
{
    public class EnvironmentDocumentsSettings : VSSettings
    {
        /// <summary>
        /// Internal, so instances are created inside this assembly, for example by
        /// EnvironmentSettings.Documents.
        /// </summary>
        internal EnvironmentDocumentsSettings() : base()
        {
        }
        protected override string Category { get { return "Environment"; } }
        protected override string Page { get { return "Documents"; } }

        public bool ReuseSavedActiveDocWindow
        {
            // This cast unboxes, so the returned object must be a boxed bool; any other boxed
            // type, or null, throws at this point.
            get { return (bool)GetPropertyValue("ReuseSavedActiveDocWindow"); }
            set { SetPropertyValue("ReuseSavedActiveDocWindow", value); }
        }
        public bool DetectFileChangesOutsideIDE
        {
            get { return (bool)GetPropertyValue("DetectFileChangesOutsideIDE"); }
            set { SetPropertyValue("DetectFileChangesOutsideIDE", value); }
        }
        public bool AutoloadExternalChanges
        {
            get { return (bool)GetPropertyValue("AutoloadExternalChanges"); }
            set { SetPropertyValue("AutoloadExternalChanges", value); }
        }
        public bool InitializeOpenFileFromCurrentDocument
        {
            get { return (bool)GetPropertyValue("InitializeOpenFileFromCurrentDocument"); }
            set { SetPropertyValue("InitializeOpenFileFromCurrentDocument", value); }
        }
        public int MiscFilesProjectSavesLastNItems
        {
            get { return (int)GetPropertyValue("MiscFilesProjectSavesLastNItems"); }
            set { SetPropertyValue("MiscFilesProjectSavesLastNItems", value); }
        }
        public bool FindReplaceShowMessageBoxes
        {
            get { return (bool)GetPropertyValue("FindReplaceShowMessageBoxes"); }
            set { SetPropertyValue("FindReplaceShowMessageBoxes", value); }
        }
        public bool FindReplaceInitializeFromEditor
        {
            get { return (bool)GetPropertyValue("FindReplaceInitializeFromEditor"); }
            set { SetPropertyValue("FindReplaceInitializeFromEditor", value); }
        }
    }
}
