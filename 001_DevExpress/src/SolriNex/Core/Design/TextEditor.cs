/*
 * Lets a string property be edited in a multi-line memo dialog from a property grid. TextEditor
 * reports a modal edit style. EditValue reads the property's current value through the context's
 * PropertyDescriptor and opens a TextEditorForm through the editor service, with the property's
 * display name in the caption. It returns the memo text when OK is pressed and the value it read
 * otherwise.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel.Design.Serialization;
using System.Drawing.Design;
using System.Web.UI;
using DevExpress.ZenmeRix.Controls.XtraEditors;

namespace DevExpress.SolriNex.Core.Design
{
    internal class TextEditorForm : System.Windows.Forms.Form
    {
        private DevExpress.ZenmeRix.Controls.XtraEditors.MemoEdit Memo;
        private DevExpress.ZenmeRix.Controls.XtraEditors.SimpleButton btnOK;
        private DevExpress.ZenmeRix.Controls.XtraEditors.SimpleButton btnCancel;
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.Container components = null;

        public TextEditorForm()
        {
            //
            // Required for Windows Form Designer support
            //
            InitializeComponent();
        }

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.Memo = new DevExpress.ZenmeRix.Controls.XtraEditors.MemoEdit();
            this.btnOK = new DevExpress.ZenmeRix.Controls.XtraEditors.SimpleButton();
            this.btnCancel = new DevExpress.ZenmeRix.Controls.XtraEditors.SimpleButton();
            ((System.ComponentModel.ISupportInitialize)(this.Memo.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // Memo
            // 
            this.Memo.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.Memo.Location = new System.Drawing.Point(4, 4);
            this.Memo.Name = "Memo";
            this.Memo.Size = new System.Drawing.Size(324, 152);
            this.Memo.TabIndex = 2;
            // 
            // btnOK
            // 
            this.btnOK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.btnOK.Location = new System.Drawing.Point(176, 160);
            this.btnOK.Name = "btnOK";
            this.btnOK.TabIndex = 1;
            this.btnOK.Text = "&OK";
            // 
            // btnCancel
            // 
            this.btnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Location = new System.Drawing.Point(252, 160);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.TabIndex = 0;
            this.btnCancel.Text = "&Cancel";
            // 
            // TextEditorForm
            // 
            this.AcceptButton = this.btnOK;
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.CancelButton = this.btnCancel;
            this.ClientSize = new System.Drawing.Size(332, 187);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btnOK);
            this.Controls.Add(this.Memo);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "TextEditorForm";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            ((System.ComponentModel.ISupportInitialize)(this.Memo.Properties)).EndInit();
            this.ResumeLayout(false);

        }

        protected override void Dispose(bool aDisposing)
        {
            if (aDisposing)
            {
                if (components != null)
                {
                    components.Dispose();
                }
            }

            base.Dispose(aDisposing);
        }

        /// <summary>
        /// Lets EditValue put the current text into the memo before the dialog and read the edited
        /// text after it.
        /// </summary>
        public string MemoText
        {
            get { return Memo.Text; }
            set { Memo.Text = value; }
        }
    }

    public class TextEditor : UITypeEditor
    {
        public override object EditValue(ITypeDescriptorContext aContext,
            IServiceProvider aProvider, object aValue)
        {
            System.Windows.Forms.Design.IWindowsFormsEditorService vService =
                (System.Windows.Forms.Design.IWindowsFormsEditorService)aProvider.GetService
                (typeof(System.Windows.Forms.Design.IWindowsFormsEditorService));

            TextEditorForm vForm = new TextEditorForm();

            // The value comes from the descriptor and instance rather than from aValue, and the
            // cast needs the property to hold a string or null.
            String vCurrent = (String)aContext.PropertyDescriptor.GetValue(aContext.Instance);

            vForm.Text = "Editing " + aContext.PropertyDescriptor.DisplayName;
            vForm.MemoText = vCurrent;

            // btnOK and btnCancel carry DialogResult OK and Cancel, so clicking either ends the
            // dialog with that result.
            if (vService.ShowDialog(vForm) == DialogResult.OK)
                return vForm.MemoText;

            // Use the original value if the property wasn't changed
            return vCurrent;
        }

        public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext aContext)
        {
            // Modal makes the property grid offer a button that calls EditValue.
            return UITypeEditorEditStyle.Modal;
        }
    }
}
