/*
 * Shows an About dialog for the whole product suite, reusing AboutForm's layout, painting and link
 * handling. Show first computes a static edition image name, then builds the form with a fixed
 * registered ProductInfo. LogoEx reads that static name to overlay an edition image, and LogoEx2
 * adds a trial overlay. For non-trial users, a group lists registered and evaluation products as
 * rows of a list box.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.ZenmeRix.Controls.XtraEditors;
using DevExpress.ZenmeRix.Controls.Utils;
using System.Reflection;
using System.Resources;
using System.Security.Permissions;
using DevExpress.ZenmeRix.Controls.Internal;
using DevExpress.ZenmeRix.Controls.Utils.About;
using DevExpress.ZenmeRix.Controls.Utils.Frames;

namespace DevExpress.ZenmeRix.Controls.Utils.About {
	/// <summary>
	/// Summary description for About.
	/// </summary>
  public class AboutProducts : AboutForm	{
    public static void ShowStatic()
    {
      // Returns quietly unless Utility allows the static About box.
      if(!AllowStaticAbout)
        return;
      Show();
    }
    public static void Show()
    {
      // Must run before construction, because LogoEx reads the static version name during
      // painting.
      CalcVersion();
      AboutForm form = new AboutProducts(CreateProductInfo());
      form.ShowDialog();
      form.Dispose();
    }
    protected static bool AllowStaticAbout {
      get {
        if(Utility.GetAllowStaticAbout()) return true;
        return false;
      }
    }
    
    protected static ProductInfo CreateProductInfo() {
      return new ProductInfo("", typeof(DevExpress.ZenmeRix.Controls.Utils.ImageCollection), ProductKind.DevExpressDXperience, ProductInfoStage.Registered);
    }

    protected override void CalcBounds() {
      CalcBounds(new Rectangle(160, 36, 200, 20), new Rectangle(12, 340, 0, 80));
    }
    static string version = string.Empty;
    protected static void CalcVersion() {
      // Any kind other than the two matched leaves the name empty, so no edition overlay is drawn.
      version = string.Empty;
      ProductKind kind = GetVersion();
      if(kind == ProductKind.DevExpressDXperienceProfessional) {
        version = "professional.png";
        return;
      }
      if(kind == ProductKind.DevExpressDXperience) {
        version = "enterprise.png";
        return;
      }
    }

    /// <summary>
    /// These fields hide the base class's overlay fields. This class disposes them, and the base
    /// disposes its own logo fields.
    /// </summary>
    Image logoEx = null;
    Image logoEx2 = null;
    protected override Image LogoEx {
      get {
        if(logoEx == null && version != string.Empty)
          logoEx = DevExpress.ZenmeRix.Controls.Utils.Controls.ImageHelper.CreateImageFromResources("DevExpress.ZenmeRix.Controls.Utils.Images." + version, typeof(AboutForm).Assembly);
        return logoEx;
      }
    }
    protected override Image LogoEx2 {
      get {
        if(logoEx2 == null && IsTrial)
          logoEx2 = DevExpress.ZenmeRix.Controls.Utils.Controls.ImageHelper.CreateImageFromResources("DevExpress.ZenmeRix.Controls.Utils.Images.trial.png", typeof(AboutForm).Assembly);
        return logoEx2;
      }
    }
    protected override void Dispose(bool disposing) {
      if(disposing) {
        if(logoEx != null) logoEx.Dispose();
        if(logoEx2 != null) logoEx2.Dispose();
      }
      base.Dispose(disposing);
    }


		/// <summary>
		/// The base constructor has already laid out the form and label using this class's
		/// CalcBounds override. KeyPreview lets Escape close the dialog while the list has focus.
		/// </summary>
		public AboutProducts(ProductInfo info) : base(info) {
      CreateDescription();
      KeyPreview = true;
		}
    protected virtual void CreateDescription() {
      if(!IsTrial)
        CreateGroup();
    }

    protected override string Serial {
      get {
        DevExpress.ZenmeRix.Controls.Internal.UserData data = Utility.GetInfo();
        // When Utility.GetInfo returns data, the serial comes from Utility.Get with kind None.
        // Otherwise the base rules apply.
        return data != null ? Utility.Get(ProductKind.None, Info.Stage) : base.Serial;
      }
    }
    private static ProductKind GetVersion() {
      ProductKind versionMask = ProductKind.None;
      versionMask = Utility.GetDXperienceKind();
      return versionMask;
    }

    protected string GetTrialText() {
      string text = string.Empty;
      text = Utility.GetTrialText();
      return text;
    }
    protected string GetRegisteredText() {
      string text = string.Empty;

      text = Utility.GetRegisteredText();
      return text;
    }

    private void CreateGroup() {
      GroupControl control = new GroupControl();
      control.Location = new System.Drawing.Point(12, 80);
      // Leaves a 12-pixel margin on each side and sits between the version text and the label.
      control.Size = new System.Drawing.Size(this.ClientRectangle.Width - 24, 235);
      control.LookAndFeel.UseDefaultLookAndFeel = false;
      control.LookAndFeel.SetSkinStyle("iMaginary");
      control.Text = "Products:";
      control.DockPadding.All = 0;
      string text = string.Empty;
      string s = GetRegisteredText();
      // Each non-empty section gets a header line, with a line break between sections. Empty
      // sections are skipped, so the text can stay empty.
      if(s != string.Empty)
        text += " --- REGISTERED: ---\r\n" + s;
      s = GetTrialText();
      if(s != string.Empty) {
        if(text != string.Empty)
          text += "\r\n";
        text += " --- EVALUATION: ---\r\n" + s;
      }
      CreateProductList(text, control);
      control.Parent = this;
    }
    protected void CreateProductList(string text, Control parent) {
      if(text == string.Empty) return;
      ListBox lb = new ListBox();
      // Removes LF characters and splits on CR, so each CRLF line becomes one row. Example:
      // "A\r\nB" gives rows A and B; blank pieces are skipped.
      text = text.Replace("\n", "");

      string[] array = text.Split(new char[]{'\r'});
      foreach(string item in array) {
        if(item == string.Empty) continue;
        lb.Items.Add(item);
      }
      lb.IntegralHeight = false;
      lb.BorderStyle = BorderStyle.None;
      lb.Dock = DockStyle.Fill;
      // Selection is disabled, so the list is display-only.
      lb.SelectionMode = SelectionMode.None;
      lb.Parent = parent;
    }
  }
}
