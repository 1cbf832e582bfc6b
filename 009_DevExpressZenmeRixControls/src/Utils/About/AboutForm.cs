using System;
using System.Drawing;
using System.Windows.Forms;
using System.Security.Permissions;
using System.Diagnostics;

using DevExpress.ZenmeRix.Controls.Utils;
using DevExpress.ZenmeRix.Controls.XtraEditors;
using DevExpress.ZenmeRix.Controls.Utils.Frames;

namespace DevExpress.ZenmeRix.Controls.Utils.About {
	/// <summary>
	/// Summary description for AboutForm.
	/// </summary>
	public class AboutForm :  DevExpress.ZenmeRix.Controls.XtraEditors.XtraForm {
    protected const int HorzTextIndent = 12;
    static Color linkColor = Color.FromArgb(27, 101, 250);
    const string TrialVersion = "-- TRIAL VERSION --";
    const string CopyRightTemplate = "Copyright � 2000-{0} Contoso Controls Inc.\r\nALL  RIGHTS  RESERVED.";
    const string Info1 = "Serial number: ";
    const string Info2 = "Visit us online at: ";
    const string Http = "www.devexpress.com";
    const string Info2_1 = "Knowledge base: ";
    const string HttpKb = "www.devexpress.com/kb";
    const string Info4 = "\r\nIf you have any questions regarding this product use, please feel free to visit our support center at: ";
    const string HttpSC = "www.devexpress.com/sc";
    const string Email = "support@velvatra.com";
    
    /// <summary>
    /// Static appearances are shared by every instance. CheckDPI rescales the version and label
    /// fonts in place once per process.
    /// </summary>
    static AppearanceDefault copyRight = new AppearanceDefault(Color.FromArgb(7, 99, 202), Color.Empty, new Font(AppearanceObject.DefaultFont.FontFamily, 7f));
    static AppearanceDefault version = new AppearanceDefault(Color.White, Color.Empty, HorzAlignment.Far, VertAlignment.Default, new System.Drawing.Font(AppearanceObject.DefaultFont.FontFamily, 8.5f));
    static AppearanceDefault labelAppearance = new AppearanceDefault(Color.Empty, Color.Empty, new Font(AppearanceObject.DefaultFont.FontFamily, 8f));

    /// <summary>
    /// Parallel to ImageNames: the image for Products[i] is ImageNames[i]. Both arrays hold 20
    /// entries, so any change must keep their positions aligned.
    /// </summary>
    static ProductKind[] Products = new ProductKind[] { 
        ProductKind.None, 
        ProductKind.DevExpressXtraGrid, ProductKind.DevExpressXtraEditors,
        ProductKind.DevExpressXtraBars, ProductKind.DevExpressXtraPrinting,
        ProductKind.DevExpressXtraReports, ProductKind.DevExpressXtraTreeList,
        ProductKind.DevExpressXtraVerticalGrid, ProductKind.DevExpressXtraNavBar,
        ProductKind.DevExpressXtraPivotGrid, ProductKind.DevExpressXtraScheduler,
        ProductKind.DevExpressXtraCharts, ProductKind.DevExpressXtraLayout,
        ProductKind.DevExpressXtraSpellChecker, ProductKind.DevExpressXpo, 
        ProductKind.DevExpressWin, ProductKind.DevExpressWeb, 
        ProductKind.DevExpressDXperience, ProductKind.DevExpressXtraWizard, 
        ProductKind.DevExpressXtraGauges 
    };
    
    static string[] ImageNames = new string[] {
        "", 
        "DevExpress.ZenmeRix.Controls.XtraGrid.Images.about", "DevExpress.ZenmeRix.Controls.XtraEditors.Images.abouteditors",
        "DevExpress.ZenmeRix.Controls.XtraBars.Images.aboutbars", "DevExpress.ZenmeRix.Controls.XtraPrinting.Images.aboutprinting",
        "DevExpress.ZenmeRix.Controls.XtraReports.Images.aboutreports", "DevExpress.ZenmeRix.Controls.XtraTreeList.Images.abouttreeList",
        "DevExpress.ZenmeRix.Controls.XtraVerticalGrid.aboutvertgrid", "DevExpress.ZenmeRix.Controls.XtraNavBar.aboutnavbar",
        "DevExpress.ZenmeRix.Controls.XtraPivotGrid.Images.pivotgridabout", "DevExpress.ZenmeRix.Controls.XtraScheduler.Images.aboutscheduler",
        "DevExpress.ZenmeRix.Controls.XtraCharts.Design.Images.aboutchart", "DevExpress.ZenmeRix.Controls.XtraLayout.Images.about",
        "DevExpress.ZenmeRix.Controls.XtraSpellChecker.Images.about", "DevExpress.ZenmeRix.Controls.Xpo.about", "", "",
        "DevExpress.ZenmeRix.Controls.Utils.Images.DXPerience","DevExpress.ZenmeRix.Controls.XtraWizard.Images.about","DevExpress.ZenmeRix.Controls.XtraGauges.Win.about"
    };
    
    static void CheckDPI(Graphics g) {
      // The static flag ensures the shared fonts are scaled only once, so later dialogs do not
      // scale them again.
      if(checkDpi) return;
      checkDpi = true;
      DevExpress.ZenmeRix.Controls.Utils.Drawing.GraphicsInfo info = new DevExpress.ZenmeRix.Controls.Utils.Drawing.GraphicsInfo();
      try {
        g = info.AddGraphics(g);
        // The factor is 96 over the horizontal DPI, and sizes are divided by it. At 120 DPI the
        // factor is 0.8, so the 8pt label font becomes 10pt.
        float sc = 96 / g.DpiX;
        version.Font = CheckFontDpi(version, sc);
        labelAppearance.Font = CheckFontDpi(labelAppearance, sc);
      }
      finally { info.ReleaseGraphics(); }
    }
    static Font CheckFontDpi(AppearanceDefault appearance, float sc) {
      return new Font(appearance.Font.FontFamily, appearance.Font.Size / sc);
    }
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;
    static bool checkDpi = false;

    public static void Show(Type type, ProductKind kind) {
      Show(new ProductInfo(kind.ToString(), type, kind));
    }
    public static void Show(Type type, ProductKind kind, ProductInfoStage stage) {
      Show(new ProductInfo(kind.ToString(), type, kind, stage));
    }
    public static void Show(ProductInfo info) {
      // Kinds that yield no image name fall back to the simpler AboutSN dialog.
      if(!UpdateInfo(info))
        AboutSN.Show(info.Title, info.VersionType, info.Kind, info.Stage);
      else {
        AboutForm frmAbout = new AboutForm(info);
        frmAbout.ShowDialog();
        frmAbout.Dispose();
      }
    }
    static bool UpdateInfo(ProductInfo info) {
      if(info.Kind == ProductKind.None) return false;
      if(GetImage(info) == "")
        return false;
      return true;
    }
    static string GetImage(ProductInfo info) {
      // A kind missing from Products gives index -1, and so an empty name. The empty entries in
      // ImageNames likewise route those kinds to AboutSN.
      int index = Array.IndexOf(Products, info.Kind);
      string imageName = (index >= 0 && index < ImageNames.Length) ? ImageNames[index] : "";
      return imageName;
    }
    protected virtual void CalcBounds() {
      // The first rectangle is where the version string is drawn. The second gives the label's
      // origin and height; its width is computed later from the client width.
      CalcBounds(new Rectangle(200, 170, 171, 20), new Rectangle(12, 229, 0, 80));
    }
    protected void CalcBounds(Rectangle verBounds, Rectangle lbBounds) {
      versionBounds = verBounds;
      labelInfoBounds = lbBounds;
    }
    Rectangle versionBounds = Rectangle.Empty;
    Rectangle labelInfoBounds = Rectangle.Empty;

    DevExpress.ZenmeRix.Controls.Utils.Frames.LabelInfo label = new DevExpress.ZenmeRix.Controls.Utils.Frames.LabelInfo();
    ProductInfo info = new ProductInfo("", typeof(AboutForm), ProductKind.None);
    public AboutForm(ProductInfo info) {
      if(info != null) this.info = info;
      // Repaints on resize and paints everything in WM_PAINT with double buffering, since the
      // whole client area is a drawn image.
      this.SetStyle(ControlStyles.ResizeRedraw | ControlStyles.AllPaintingInWmPaint, true); 
      this.SetStyle(ControlStyles.OptimizedDoubleBuffer, true); 
      InitializeComponent();
      // Must precede CreateLabel, which reads labelInfoBounds. Derived forms override the virtual
      // method to move the text.
      CalcBounds();
      // The client area takes the logo's pixel size. The logo is loaded here from VersionType's
      // assembly using the name from GetImageName.
      ClientSize = Logo.Size;
      // Runs after ClientSize is set because the label width depends on it.
      CreateLabel();
    }
    public AboutForm() {
      this.SetStyle(ControlStyles.ResizeRedraw | ControlStyles.AllPaintingInWmPaint, true); 
      this.SetStyle(ControlStyles.OptimizedDoubleBuffer, true); 
      InitializeComponent();
    }

    protected override void OnKeyDown(KeyEventArgs e) {
      // Escape closes the dialog. A derived form with KeyPreview also catches it when a child
      // control has focus.
      if(e.KeyData == Keys.Escape) {
        e.Handled = true;
        Close();
      }
      base.OnKeyDown(e);
    }

    protected void CreateLabel() {
      // A null Graphics is passed, so the DPI is read from the Graphics that
      // GraphicsInfo.AddGraphics returns.
      CheckDPI(null);
      Rectangle labelRect = labelInfoBounds;
      // The label fills the width between its X and a right margin of HorzTextIndent. Example: a
      // 400-pixel client and X of 12 give 400 - 12 - 12 = 376.
      labelRect.Width = ClientSize.Width - labelRect.X - HorzTextIndent;
      label.Font = labelAppearance.Font;
      label.BackColor = Color.Transparent;      
      label.Bounds = labelRect;
      label.Parent = this;
      this.label.ItemClick += new LabelInfoItemClickEvent(OnLabelClick);
      UpdateLabelText();
    }
    string GetProcessName(LabelInfoItemClickEventArgs e) {
      // Maps the clicked link text to the target the shell opens. Any other clickable item, the
      // serial, yields null.
      if(e.InfoText.Text == Http)
        return "http://www.devexpress.com";
      if(e.InfoText.Text == HttpKb)
        return "http://www.devexpress.com/kb";
      if(e.InfoText.Text == Email)
        return "mailto:support@velvatra.com";
      if(e.InfoText.Text == HttpSC)
        return "http://www.devexpress.com/sc";

      return null;
    }
    ContextMenu serialMenu;
    protected ContextMenu SerialMenu {
      get {
        if(serialMenu == null) serialMenu = new ContextMenu(new MenuItem[]{
                                                                            new MenuItem("Copy to clipboard", new EventHandler(OnMenuClick) )
                                                                          });
        return serialMenu;
      }
      // The assigned value is ignored. Any assignment disposes the current menu, and the next read
      // builds a new one.
      set {
        if(serialMenu != null) serialMenu.Dispose();
        serialMenu = null;
      }
    }

    private void OnMenuClick(object sender, EventArgs e) {
      // The placeholder text is never copied; only a real serial reaches the clipboard.
      if (Serial != TrialVersion) Clipboard.SetDataObject(Serial);
    }
    void OnLabelClick(object sender, LabelInfoItemClickEventArgs e) {
      string proc = GetProcessName(e);
      if(proc == null) {
        // Shows the copy menu at the pointer, converted to client coordinates.
        SerialMenu.Show(this, this.PointToClient(Control.MousePosition));
      }
      else {
        Process myProcess = new Process();
        myProcess.StartInfo.FileName = proc;
        // The "Open" verb has the shell launch the link with its default handler. The finally
        // block disposes the Process object even if Start throws.
        myProcess.StartInfo.Verb = "Open";
        myProcess.StartInfo.WindowStyle = ProcessWindowStyle.Normal;
        try {
          myProcess.Start();
        }
        finally { myProcess.Dispose(); }
      }
    }

    /// <summary>
    /// Empty override turns off form scaling, keeping the layout in the logo's pixel coordinates.
    /// </summary>
    protected override void ScaleCore(float x, float y) {
    }

    protected ProductInfo Info { get { return info; } }
    Image logo = null;
    Image Logo { 
      get {
        if(logo == null)
          logo = DevExpress.ZenmeRix.Controls.Utils.Controls.ImageHelper.CreateImageFromResources(GetImageName(), Info.VersionType.Assembly);
        return logo;
      }
    }
    Image logoEx = null;
    protected virtual Image LogoEx {
      get {
        // Loaded only for beta products, and only once.
        if(Info != null && Info.IsBetaVersion && logoEx == null)
          logoEx = DevExpress.ZenmeRix.Controls.Utils.Controls.ImageHelper.CreateImageFromResources("DevExpress.ZenmeRix.Controls.Utils.rc.png", typeof(AboutForm).Assembly);
        return logoEx;
      }
    }
    protected virtual Image LogoEx2 {
      get {
        return null;
      }
    }

    protected string GetImageName() {
      return string.Format("{0}.png", GetImage(Info));
    }
    protected void UpdateLabelText()
    {
      label.Texts.Add(Info1);
      if(IsTrial)
        label.Texts.Add(Serial);
      else
        label.Texts.Add(Serial, true);
      label.Texts.Add("\r\n");
      label.Texts.Add("<BREAK>"); //break line
      label.Texts.Add(Info2);
      label.Texts.Add(Http, linkColor, true);
      label.Texts.Add("\r\n");
      label.Texts.Add(Info2_1);
      label.Texts.Add(HttpKb, linkColor, true);
      label.Texts.Add("<BREAK>"); //break line
      label.Texts.Add(Info4);
      label.Texts.Add(HttpSC, linkColor, true);
    }

    protected override void OnPaint(PaintEventArgs e)
    {
      Utils.Drawing.GraphicsCache cache = new Utils.Drawing.GraphicsCache(e);
      // The logo is stretched over the whole client area. Overlays are then drawn at their own
      // size from the top-left corner, with LogoEx first and LogoEx2 on top.
      e.Graphics.DrawImage(Logo, ClientRectangle);
      if(LogoEx != null)
        e.Graphics.DrawImage(LogoEx, new Rectangle(Point.Empty, LogoEx.Size));
      if(LogoEx2 != null)
        e.Graphics.DrawImage(LogoEx2, new Rectangle(Point.Empty, LogoEx2.Size));
      DrawVersion(cache);
      DrawCopyRight(cache);
      cache.Dispose();
    }

    protected void DrawCopyRight(Utils.Drawing.GraphicsCache cache)
    {
      AppearanceObject appearance = new AppearanceObject(copyRight);
      appearance.TextOptions.Assign(DevExpress.ZenmeRix.Controls.Utils.TextOptions.DefaultOptionsMultiLine);
      Size size = appearance.CalcTextSize(cache, CopyRight, 0).ToSize();
      // Grows the measured box by one pixel each way. The box is placed HorzTextIndent from the
      // left and 10 pixels above the bottom. Example: a height of 26+1 at a client height of 300
      // puts it at y = 263.
      size.Width += 1; size.Height += 1;
      Rectangle r = new Rectangle(HorzTextIndent, ClientSize.Height - (size.Height + 10), size.Width, size.Height);
      appearance.DrawString(cache, CopyRight, r);
    }
    protected void DrawVersion(Utils.Drawing.GraphicsCache cache)
    {
      AppearanceObject appearance = new AppearanceObject(version);
      Rectangle r = versionBounds;
      appearance.DrawString(cache, Version, r);
    }


    protected string Version {
      get {
        // Reads the assembly version of VersionType, or gives an empty string when no type is set.
        return Info.VersionType != null ? string.Format("version {0}", Info.VersionType.Assembly.GetName().Version.ToString()) : "";
      }
    }
    protected bool IsTrial {
      get {
        return Serial == TrialVersion;
      }
    }
    protected virtual string Serial {
      get {
        // A serial is looked up only for a real kind at the Registered stage. An empty result
        // falls back to TrialVersion, and IsTrial tests for that.
        string sn = (Info.Kind == ProductKind.None || (info.Stage != ProductInfoStage.Registered)) ? "" : Utility.Get(Info.Kind, info.Stage);
        if(sn != "")
          return sn;
        return TrialVersion;
      }
    }
    protected string CopyRight {
      get {
        // Fills the template with the current year.
        return string.Format(CopyRightTemplate, DateTime.Now.Year.ToString());
      }
    }

    /// <summary>
    /// Clean up any resources being used.
    /// </summary>
    protected override void Dispose( bool disposing )
    {
      if( disposing )
      {
        if(components != null)
          components.Dispose();
        // Releases the lazily loaded images and nulls them so the getters do not return disposed
        // images.
        if(logo != null) {
          logo.Dispose();
          logo = null;
        }
        if(logoEx != null) {
          logoEx.Dispose();
          logoEx = null;
        }
      }
      base.Dispose( disposing );
    }

    #region Windows Form Designer generated code
    /// <summary>
    /// Required method for Designer support - do not modify
    /// the contents of this method with the code editor.
    /// </summary>
		private void InitializeComponent() {
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 14);
			this.Name = "Form1";
			this.Text = "Information";
			this.ShowInTaskbar = true;
		}
		#endregion
  }
}
