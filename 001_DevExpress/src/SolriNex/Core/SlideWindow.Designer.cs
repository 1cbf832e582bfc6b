using System.Drawing;
using System.Resources;
using System.Windows.Forms;

namespace DevExpress.SolriNex.Core
{
    partial class SlideWindow
    {
        private System.ComponentModel.IContainer components;

        override protected void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                EventNexus.ZenmeRixUnloading -= new ZenmeRixUnloadingEventHandler(ehZenmeRixUnloading);
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(SlideWindow));
            this.SuspendLayout();
            //
            // SlideWindow
            //
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.ClientSize = new System.Drawing.Size(184, 131);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "SlideWindow";
            this.ShowInTaskbar = false;
            this.Text = "SlideWindow";
            this.ResumeLayout(false);

        }
    }
}
