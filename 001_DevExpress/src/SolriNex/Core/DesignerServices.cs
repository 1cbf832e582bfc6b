using System.ComponentModel;
using System.ComponentModel.Design;
using System.Windows.Forms;

using EnvDTE;

namespace DevExpress.SolriNex.Core
{
    public sealed class DesignerServices : Service
    {
        internal DesignerServices()
            : base()
        {
        }

        protected internal override void InitializeService(InitializeCause cause)
        {
        }

        protected internal override void FinalizeService(FinalizeCause cause)
        {
        }

        protected internal override string Name
        {
            get { return "Designer"; }
        }

        /// <summary>
        /// Returns true if the active window is a designer (non-ambient).
        /// </summary>
        public bool IsActive
        {
            // Tests the last active window, which may differ from the one that has focus right
            // now.
            get { return SolriNex.Windows.IsDesigner(SolriNex.Windows.LastActive); }
        }

        /// <summary>
        /// If designer available, makes designer active and returns true.
        /// If designer not available, returns false.
        /// </summary>
        public bool Activate(Document doc)
        {
            // A null doc throws here. Only the EnvDTE.Document overloads return false for null.
            return this.Activate(doc.DocumentObject);
        }

        /// <summary>
        /// If designer available, makes designer active and returns true.
        /// If designer not available, returns false.
        /// </summary>
        public bool Activate(EnvDTE.Document doc)
        {
            // Defaults to opening the designer when none is already open.
            return this.Activate(doc, true);
        }

        /// <summary>
        /// If designer available, makes designer active and returns true.
        /// If designer not available, returns false unless forceOpen is
        /// true, in which case opens designer and returns false.
        /// </summary>
        public bool Activate(Document doc, bool forceOpen)
        {
            return this.Activate(doc.DocumentObject, forceOpen);
        }

        /// <summary>
        /// If designer available, makes designer active and returns true.
        /// If designer not available, returns false unless forceOpen is
        /// true, in which case opens designer and returns false.
        /// </summary>
        public bool Activate(EnvDTE.Document doc, bool forceOpen)
        {
            if (doc == null)
                return false;

            // Activates the first designer window found among the document's windows.
            foreach (EnvDTE.Window window in doc.Windows)
            {
                if (SolriNex.Windows.IsDesigner(window))
                {
                    window.Activate();
                    return true;
                }
            }

            if (forceOpen)
                SolriNex.ApplicationObject.ItemOperations.OpenFile(doc.FullName, EnvDTE.Constants.vsViewKindDesigner);

            return false;
        }

        /// <summary>
        /// Switches to Code view.
        /// </summary>
        public void ShowCodeView()
        {
            // Acts on whichever window is active, not on a particular document.
            SolriNex.ApplicationObject.ExecuteCommand("View.ViewCode", "");

        }

        /// <summary>
        /// Toggles the active document window between Code and Designer views.
        /// </summary>
        public void ToggleCodeAndDesignerViews()
        {
            // Relies on IsActive, so the result follows the last active window.
            if (this.IsActive)
                SolriNex.ApplicationObject.ExecuteCommand("View.ViewCode", "");
            else
                SolriNex.ApplicationObject.ExecuteCommand("View.ViewDesigner", "");
        }

    }
}
