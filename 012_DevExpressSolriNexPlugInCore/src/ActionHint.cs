using System.ComponentModel;

namespace DevExpress.SolriNex.PlugInCore
{
    using ActionHintBase = DevExpress.SolriNex.Core.ActionHintBase;
    using System.ComponentModel.Design;
    using ISupportInitialize = System.ComponentModel.ISupportInitialize;

    [ToolboxItem(true)]
    [Designer(typeof(PlugInCore.Design.ActionHintDesigner))]
    public class ActionHint : ActionHintBase, ISupportInitialize
    {
        /// <summary>
        /// Adds this component to the designer container first, so the container disposes it along
        /// with the rest of the form.
        /// </summary>
        public ActionHint(System.ComponentModel.IContainer container)
        {
            ///
            /// Required for Windows.Forms Class Composition Designer support
            ///
            container.Add(this);
            InitializeComponent();
        }

        /// <summary>
        /// Parameterless constructor for code that builds the hint without a container; the
        /// instance must then be disposed by its owner.
        /// </summary>
        public ActionHint()
            : base()
        {
            InitializeComponent();
        }
     
        #region Component Designer generated code

        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.Container components = null;

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
        }

        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool aDisposing)
        {
            // Only the managed container is released here, and only on explicit disposal; the base
            // class still runs in every case.
            if (aDisposing && components != null)
            {
                components.Dispose();
            }

            base.Dispose(aDisposing);
        }

		#endregion
		#region ISupportInitialize Members

		/// <summary>
		/// Empty hooks so designer-generated code can bracket property setting; subclasses may
		/// override them to defer work until EndInit.
		/// </summary>
		public virtual void BeginInit()
		{
		}

		public virtual void EndInit()
		{
		}
		#endregion
    }
}
