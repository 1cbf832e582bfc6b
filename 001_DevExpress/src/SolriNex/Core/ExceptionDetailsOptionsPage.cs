/*
 * Options page that stands in for a page whose creation threw, and shows that exception as
 * read-only text. SetExceptionDetails formats the exception and its whole InnerException chain
 * into one string and puts it in the text box. The small panel paints a 24x24 icon from the image
 * list. Its Category and PageName overrides give it the full name None\Exception!.
 */
using System;
using System.Diagnostics;
using System.Text;
using System.Drawing;
using System.Windows.Forms;
using EnvDTE;

namespace DevExpress.SolriNex.Core {

  public class ExceptionDetailsOptionsPage : OptionsPage {
    private System.Windows.Forms.Label lblTitle;
    private System.Windows.Forms.ImageList imgException;
    private System.Windows.Forms.Panel pnlImage;
    private System.Windows.Forms.TextBox txtExceptionDetails;
    private System.ComponentModel.IContainer components;

    public ExceptionDetailsOptionsPage() : base() {
      InitializeComponent();
    }
    public static string GetCategory() { return "None"; }
    public static string GetPageName() { return "Exception!"; }
    /// <summary>
    /// Static counterpart of GetStorage, keyed by the same category and page name that the instance
    /// overrides return.
    /// </summary>
    public static DecoupledStorage Storage { get { return SolriNex.Options.GetStorage(ExceptionDetailsOptionsPage.GetCategory(), ExceptionDetailsOptionsPage.GetPageName()); } }
    public override string Category { get { return GetCategory(); } }
    public override string PageName { get { return GetPageName(); } }

    private void InitializeComponent() {
      this.components = new System.ComponentModel.Container();
      System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(ExceptionDetailsOptionsPage));
      this.lblTitle = new System.Windows.Forms.Label();
      this.txtExceptionDetails = new System.Windows.Forms.TextBox();
      this.imgException = new System.Windows.Forms.ImageList(this.components);
      this.pnlImage = new System.Windows.Forms.Panel();
      ((System.ComponentModel.ISupportInitialize)(this)).BeginInit();
      this.SuspendLayout();
      // 
      // lblTitle
      // 
      this.lblTitle.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
                  | System.Windows.Forms.AnchorStyles.Right)));
      this.lblTitle.AutoSize = true;
      this.lblTitle.Location = new System.Drawing.Point(41, 8);
      this.lblTitle.Name = "lblTitle";
      this.lblTitle.Size = new System.Drawing.Size(323, 16);
      this.lblTitle.TabIndex = 0;
      this.lblTitle.Text = "An exception was thrown while trying to create an options page.";
      // 
      // txtExceptionDetails
      // 
      this.txtExceptionDetails.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
                  | System.Windows.Forms.AnchorStyles.Left) 
                  | System.Windows.Forms.AnchorStyles.Right)));
      this.txtExceptionDetails.Location = new System.Drawing.Point(8, 32);
      this.txtExceptionDetails.Multiline = true;
      this.txtExceptionDetails.Name = "txtExceptionDetails";
      this.txtExceptionDetails.ReadOnly = true;
      this.txtExceptionDetails.Size = new System.Drawing.Size(512, 440);
      this.txtExceptionDetails.TabIndex = 1;
      this.txtExceptionDetails.Text = "";
      this.txtExceptionDetails.WordWrap = false;
      // 
      // imgException
      // 
      this.imgException.ImageSize = new System.Drawing.Size(24, 24);
      this.imgException.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imgException.ImageStream")));
      this.imgException.TransparentColor = System.Drawing.Color.Lime;
      // 
      // pnlImage
      // 
      this.pnlImage.Location = new System.Drawing.Point(8, 3);
      this.pnlImage.Name = "pnlImage";
      this.pnlImage.Size = new System.Drawing.Size(26, 26);
      this.pnlImage.TabIndex = 3;
      this.pnlImage.Paint += new System.Windows.Forms.PaintEventHandler(this.pnlImage_Paint);
      // 
      // ExceptionDetailsOptionsPage
      // 
      this.Controls.AddRange(new System.Windows.Forms.Control[] {
                                                                  this.pnlImage, 
                                                                  this.txtExceptionDetails, 
                                                                  this.lblTitle});
      this.Name = "ExceptionDetailsOptionsPage";
      ((System.ComponentModel.ISupportInitialize)(this)).EndInit();
      this.ResumeLayout(false);

    }

    /// <summary>
    /// Draws image 0 at offset 1,1, so the 24x24 icon sits centered in the 26x26 panel.
    /// </summary>
    private void pnlImage_Paint(object sender, System.Windows.Forms.PaintEventArgs e) {
      imgException.Draw(e.Graphics, 1, 1, 24, 24, 0);
    }

    /// <summary>
    /// Recursive: each level adds two spaces of indent, so the first inner exception uses two
    /// spaces and its own inner exception uses four. A null exception ends the chain.
    /// </summary>
    private void DocumentInnerException(System.Text.StringBuilder sb, string indent, Exception ex) {
      if (ex == null)
        return;

      sb.Append("\r\n\r\n" + indent + "--- InnerException ---\r\n");
      sb.Append("\r\n" + indent + "Message: " + ex.Message);
      sb.Append("\r\n" + indent + "Application/Object causing inner exception: " + ex.Source);
      sb.Append("\r\n" + indent + "Method throwing inner exception: " + ex.TargetSite);
      sb.Append("\r\n");
      sb.Append("\r\n" + indent + "Inner Exception Stack Trace...\r\n");
      sb.Append(ex.StackTrace);
      sb.Append("\r\n");
      DocumentInnerException(sb, "  " + indent, ex.InnerException);

    }

    /// <summary>
    /// ex must not be null, because its Message is read before any check. A null StackTrace appends
    /// nothing, so the section stays empty.
    /// </summary>
    public void SetExceptionDetails(Exception ex, string path) {
      StringBuilder sb = new StringBuilder();

      sb.Append("Message: " + ex.Message);
      sb.Append("\r\n\r\nOptions Path: " + path);

      sb.Append("\r\n\r\nApplication/Object causing exception: " + ex.Source);
      sb.Append("\r\nMethod throwing exception: " + ex.TargetSite);
      sb.Append("\r\n");
      sb.Append("\r\nStack Trace...\r\n");
      sb.Append(ex.StackTrace);
      DocumentInnerException(sb, "  ", ex.InnerException);

      txtExceptionDetails.Text = sb.ToString();

    }
  }
}
