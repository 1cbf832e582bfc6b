using System;
using System.ComponentModel;
using DevExpress.SolriNex.Structure.Tracking;
namespace DevExpress.SolriNex.Core
{
    /// <summary>
    /// Base Class to extend from that determines the Contribution of a piece of Content in the system.
    /// </summary>
    public class ContractProvider : ContentProvider, IComparable
    {
        private Container components;
        public ContractProvider()
        {
            InitializeComponent();
        }
        /// <summary>
        /// The container owns this provider and disposes it with itself.
        /// </summary>
        public ContractProvider(IContainer container)
        {
            container.Add(this);
            InitializeComponent();
        }
        private void InitializeComponent()
        {
            components = new Container();
        }
        /// <summary>
        /// Disposes the private component container only on explicit disposal, not on finalization.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
                components.Dispose();
            base.Dispose(disposing);
        }
        protected internal override string ExtensionCategory { get { return "Contract"; } }
    }
}
