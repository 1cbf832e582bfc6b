/*
 * A color-choosing editor that paints its current color as a filled, bordered box and drops down a
 * popup holding a color grid, a close button and a button that opens the standard color dialog.
 * Each instance subscribes to two static events, so starting to show one swatch's picker closes
 * any other open swatch, and hovering one swatch can close other hover-opened swatches. The Color
 * setter recomputes the border color, text color and name, then raises ColorChange; during a popup
 * session it records the pre-popup color so Escape can restore it. Timestamps stop a hover from
 * reopening within 2000 ms of a close-up and stop a hover-opened popup from closing within 500 ms.
 * Close-on-click and close-on-focus-loss are switched by writing non-public members of the editor
 * properties through reflection.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Platform_Color = DevExpress.ZenmeRix.Platform.Drawing.Color;
using DevExpress.ZenmeRix.Controls.XtraEditors;
using DevExpress.ZenmeRix.Controls.XtraEditors.Controls;
using DevExpress.ZenmeRix.Controls.XtraEditors.Repository;
using DevExpress.ZenmeRix.Controls.XtraEditors.ViewInfo;
using DevExpress.ZenmeRix.Platform;

namespace DevExpress.SolriNex.UserControls {
  public class ColorSwatch : DevExpress.ZenmeRix.Controls.XtraEditors.PopupContainerEdit {
    protected delegate void ShowingColorPickerEventHandler(ColorSwatch aColorSwatch);

    /// <summary>
    /// True while this swatch's popup is counted in _ColorPickerUpCount; close-up decrements the
    /// shared count only when this is set, which keeps the count balanced.
    /// </summary>
    private bool _ColorPickerIsUp = false;
    /// <summary>
    /// Set while the custom color dialog runs; ClosePopup ignores every close request during that
    /// time, so the popup survives the dialog taking focus.
    /// </summary>
    private bool _ModalDialogIsUp = false;
    /// <summary>
    /// Compared in OnMouseHover: a hover less than 2000 ms after the last close-up does not reopen
    /// the picker.
    /// </summary>
    private DateTime _CloseUpTimeStamp = DateTime.Now;
    /// <summary>
    /// Time of the last hover-open; for 500 ms after it, QueryCloseUp cancels closing and
    /// OnMouseDown skips re-preparing the popup.
    /// </summary>
    private DateTime _HoverUpTimeStamp = DateTime.Now;
    private bool _DropDownOnMouseHover = false;
    /// <summary>
    /// Set by a mouse down that arrives soon after a hover-open; OnMouseUp then turns outer-click
    /// closing back on.
    /// </summary>
    private bool _WaitingForMouseUp = false;
    /// <summary>
    /// Color.Empty means no pre-popup color has been recorded yet in this session; the Color setter
    /// fills it with the color before the first change.
    /// </summary>
    private System.Drawing.Color _OriginalColor = Color.Empty;
    /// <summary>
    /// Color that Escape reverts to; Color.Empty means there is nothing to restore.
    /// </summary>
    private System.Drawing.Color _RestoreColor = Color.Empty;
    private bool _IsFromHover;
    private Color _BorderColor;
    private Color _Color;
    private Color _TextColor;
    private string _ColorName;
    private ToolTip _ToolTip;
    private SolriNexPopupContainer pccColorPicker;
    private ColorGridPicker ColorGrid1;
    private DevExpress.ZenmeRix.Controls.XtraEditors.SimpleButton btnCustomColor;
    private DevExpress.ZenmeRix.Controls.XtraEditors.ButtonEdit btnClose;
    private ColorDialog dlgColor;
    private bool _ShowColorName;
    private RepositoryItemPopupContainerEdit Repository1;
    private System.ComponentModel.Container components = null;
    /// <summary>
    /// Shared by all instances: the number of swatch popups currently open. A hover opens a picker
    /// only when this reaches zero.
    /// </summary>
    static private int _ColorPickerUpCount = 0;
    protected static event ShowingColorPickerEventHandler ShowingColorPicker;
    protected static event ShowingColorPickerEventHandler CloseHoveredColorPickers;

    /// <summary>
    /// Color is assigned before InitializeComponent, so colors and name are computed from the
    /// start. The static-event handlers added here are removed in Dispose; otherwise the static
    /// events would keep a disposed swatch referenced and calling it.
    /// </summary>
    public ColorSwatch() {
      Color = System.Drawing.SystemColors.Control;
      ShowingColorPicker += new ShowingColorPickerEventHandler(ColorSwatch_ShowingColorPicker);
      CloseHoveredColorPickers += new ShowingColorPickerEventHandler(ColorSwatch_CloseHoveredColorPickers);
      InitializeComponent();
      // The editor's own Properties get the same popup settings that InitializeComponent puts on
      // Repository1.
      Properties.PopupControl = pccColorPicker;
      Properties.PopupSizeable = false;
      Properties.ShowPopupCloseButton = false;
    }

    protected override void Dispose(bool disposing) {
      if (disposing) {
        // Removal works because a new delegate for the same method and target compares equal to
        // the one added.
        ShowingColorPicker -= new ShowingColorPickerEventHandler(ColorSwatch_ShowingColorPicker);
        CloseHoveredColorPickers -= new ShowingColorPickerEventHandler(ColorSwatch_CloseHoveredColorPickers);
        if (components != null) components.Dispose();
      }
      base.Dispose(disposing);
    }

    /// <summary>
    /// Transparent is painted as the system control color. The rectangle shrinks by one pixel
    /// because DrawRectangle covers Width+1 by Height+1 pixels; a 152x19 client gives a 151x18
    /// rectangle whose border ends on the last pixel.
    /// </summary>
    protected override void OnPaint(PaintEventArgs pe) {
      base.OnPaint(pe);

      Brush ColorBrush;
      if (_Color == Color.Transparent) {
        ColorBrush = new SolidBrush(SystemColors.Control);
      } else {
        ColorBrush = new SolidBrush(_Color);
      }
      Rectangle r;
      r = ClientRectangle;
      r.Width-=1;
      r.Height-=1;
      pe.Graphics.FillRectangle(ColorBrush, r);
      Pen p = new Pen(_BorderColor);
      pe.Graphics.DrawRectangle(p, r);
      p.Dispose();
      ColorBrush.Dispose();

      if (_ShowColorName) DrawColorName(pe.Graphics, r);

      // The focus rectangle is inset one more pixel so it sits just inside the border.
      if (this.Focused) {
        r.X += 1;
        r.Y += 1;
        r.Width -= 1;
        r.Height -= 1;
        ControlPaint.DrawFocusRectangle(pe.Graphics, r, _BorderColor, Color);
      }
    }

    /// <summary>
    /// PriorState is read before base.OnMouseDown, which toggles the popup. A click within 500 ms
    /// of a hover-open disables outer-click closing until mouse up; otherwise the popup is
    /// prepared, which also closes other swatches. A closed-to-open change is then counted.
    /// </summary>
    protected override void OnMouseDown(MouseEventArgs e) {
      bool PriorState = IsPopupOpen;
      if (PriorState && _IsFromHover) {
        if ((DateTime.Now - _HoverUpTimeStamp).TotalMilliseconds < 500) {
          InternalCloseOnOuterMouseClick = false;
          _WaitingForMouseUp = true;
        } else {
          PrepareForPopup(false);
        }
      } else {
        PrepareForPopup(false);
      }
      base.OnMouseDown(e);
      if (!PriorState && IsPopupOpen){
        _ColorPickerIsUp = true;
        _ColorPickerUpCount++;
      }
    }

    /// <summary>
    /// Opens only when hover drop-down is on, no popup is open and 2000 ms have passed since
    /// close-up. Closing other hover-opened pickers may leave click-opened ones up; then the count
    /// stays above zero and nothing opens.
    /// </summary>
    protected override void OnMouseHover(EventArgs e) {
      base.OnMouseHover(e);
      if (IsPopupOpen || !_DropDownOnMouseHover) return;
      if ((DateTime.Now - _CloseUpTimeStamp).TotalMilliseconds > 2000) {
        if (_ColorPickerUpCount > 0)
          OnCloseHoveredColorPickers(this);
        if (_ColorPickerUpCount == 0) {
          _HoverUpTimeStamp = DateTime.Now;
          ShowColorGrid(true);
        }
      }
    }

    protected override void OnMouseUp(MouseEventArgs e) {
      base.OnMouseUp(e);
      if (_WaitingForMouseUp) {
        _WaitingForMouseUp = false;
        InternalCloseOnOuterMouseClick = true;
      }
    }

    protected override void OnGotFocus(EventArgs e) {
      base.OnGotFocus(e);
      Invalidate();
    }

    protected override void OnLostFocus(EventArgs e) {
      base.OnLostFocus(e);
      Invalidate();
    }

    #region Component Designer generated code
    private void InitializeComponent() {
      this.Repository1 = new RepositoryItemPopupContainerEdit();
      this.pccColorPicker = new SolriNexPopupContainer();
      this.btnCustomColor = new DevExpress.ZenmeRix.Controls.XtraEditors.SimpleButton();
      this.ColorGrid1 = new ColorGridPicker();
      this.btnClose = new DevExpress.ZenmeRix.Controls.XtraEditors.ButtonEdit();
      this.dlgColor = new ColorDialog();
      this.pccColorPicker.SuspendLayout();
      ((System.ComponentModel.ISupportInitialize)(this.Repository1)).BeginInit();
      ((System.ComponentModel.ISupportInitialize)(this.btnClose.Properties)).BeginInit();
      this.SuspendLayout();
      //
      // Repository1
      //
      this.Repository1.Buttons.AddRange(new DevExpress.ZenmeRix.Controls.XtraEditors.Controls.EditorButton[] {new DevExpress.ZenmeRix.Controls.XtraEditors.Controls.EditorButton(DevExpress.ZenmeRix.Controls.XtraEditors.Controls.ButtonPredefines.Combo)});
      this.Repository1.Name = "Repository1";
      this.Repository1.PopupControl = this.pccColorPicker;
      this.Repository1.PopupSizeable = false;
      this.Repository1.ShowPopupCloseButton = false;
      //
      // pccColorPicker
      //
      this.pccColorPicker.CausesValidation = false;
      this.pccColorPicker.Controls.Add(this.btnCustomColor);
      this.pccColorPicker.Controls.Add(this.ColorGrid1);
      this.pccColorPicker.Controls.Add(this.btnClose);
      this.pccColorPicker.Location = new System.Drawing.Point(224, 2);
      this.pccColorPicker.Name = "pccColorPicker";
      this.pccColorPicker.Size = new System.Drawing.Size(128, 112);
      this.pccColorPicker.TabIndex = 4;
      this.pccColorPicker.EscapePressed += new EventHandler(this.pccColorPicker_EscapePressed);
      //
      // btnCustomColor
      //
      this.btnCustomColor.Location = new System.Drawing.Point(2, 2);
      this.btnCustomColor.Name = "btnCustomColor";
      this.btnCustomColor.Size = new System.Drawing.Size(120, 23);
      this.btnCustomColor.TabIndex = 1;
      this.btnCustomColor.Text = "Custom Color...";
      this.btnCustomColor.Click += new EventHandler(this.btnCustomColor_Click);
      //
      // ColorGrid1
      //
      this.ColorGrid1.Location = new System.Drawing.Point(2, 2);
      this.ColorGrid1.Name = "ColorGrid1";
      this.ColorGrid1.SelectedColor = System.Drawing.Color.Empty;
      this.ColorGrid1.Size = new System.Drawing.Size(120, 75);
      this.ColorGrid1.TabIndex = 0;
      this.ColorGrid1.EnterPressed += new EventHandler(this.pccColorPicker_EnterPressed);
      this.ColorGrid1.ColorChange += new DevExpress.SolriNex.UserControls.ColorEventHandler(this.ColorGrid1_ColorChange);
      this.ColorGrid1.EscapePressed += new EventHandler(this.pccColorPicker_EscapePressed);
      this.ColorGrid1.DoubleClick += new EventHandler(this.ColorGrid1_DoubleClick);
      //
      // btnClose
      //
      this.btnClose.EditValue = "btnClose";
      this.btnClose.Location = new System.Drawing.Point(192, 56);
      this.btnClose.Name = "btnClose";
      this.btnClose.Properties.BorderStyle = DevExpress.ZenmeRix.Controls.XtraEditors.Controls.BorderStyles.NoBorder;
      this.btnClose.Properties.Buttons.AddRange(new DevExpress.ZenmeRix.Controls.XtraEditors.Controls.EditorButton[] {new DevExpress.ZenmeRix.Controls.XtraEditors.Controls.EditorButton(DevExpress.ZenmeRix.Controls.XtraEditors.Controls.ButtonPredefines.Close)});
      this.btnClose.Properties.TextEditStyle = DevExpress.ZenmeRix.Controls.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
      this.btnClose.Size = new System.Drawing.Size(15, 17);
      this.btnClose.TabIndex = 9;
      this.btnClose.ButtonClick += new ButtonPressedEventHandler(this.btnClose_ButtonClick);
      //
      // ColorSwatch
      //
      this.Controls.Add(this.pccColorPicker);
      this.Cursor = System.Windows.Forms.Cursors.Hand;
      this.Size = new System.Drawing.Size(152, 19);
      this.KeyDown += new KeyEventHandler(this.ColorSwatch_KeyDown);
      this.Resize += new EventHandler(this.ColorSwatch_Resize);
      this.QueryCloseUp += new System.ComponentModel.CancelEventHandler(this.ColorSwatch_QueryCloseUp);
      this.CloseUp += new CloseUpEventHandler(this.pccColorPicker_CloseUp);
      this.Leave += new EventHandler(this.ColorSwatch_Leave);
      this.Enter += new EventHandler(this.ColorSwatch_Enter);
      this.pccColorPicker.ResumeLayout(false);
      ((System.ComponentModel.ISupportInitialize)(this.btnClose.Properties)).EndInit();
      ((System.ComponentModel.ISupportInitialize)(this.Repository1)).EndInit();
      this.ResumeLayout(false);

    }
    #endregion

    /// <summary>
    /// Sizes follow the grid. With a 120x75 grid at (2,2), a 15x17 close button and a 23-high
    /// custom button: custom becomes 104x23, the container 124x102, close goes to (0,84) and custom
    /// to (17,79). Close is placed first because custom's X uses btnClose.Right.
    /// </summary>
    protected virtual void LayoutPopupControls() {
      btnCustomColor.Size = new Size(ColorGrid1.Width - btnClose.Width - 1, Math.Max(btnCustomColor.Height, btnClose.Height));
      pccColorPicker.Size = new Size(ColorGrid1.Width + 4, ColorGrid1.Height + btnCustomColor.Height + 4);
      btnClose.Location = new Point(ColorGrid1.Left - 2, ColorGrid1.Height + ColorGrid1.Top + 1 + btnCustomColor.Height - btnClose.Height);
      btnCustomColor.Location = new Point(btnClose.Right + 2, ColorGrid1.Height + ColorGrid1.Top + 2);
    }

    /// <summary>
    /// Broadcasting first makes other swatches close their popups before this one is laid out and
    /// shown.
    /// </summary>
    public void PrepareForPopup(bool aFromHover) {
      OnShowingColorPicker(this);
      LayoutPopupControls();
      _IsFromHover = aFromHover;
      // Escape gives back the color the popup opens with. Clearing _OriginalColor lets the first
      // Color change in this session record the pre-popup color in it.
      _RestoreColor = Color;
      _OriginalColor = Color.Empty;
      // The grid opens with the current color selected.
      ColorGrid1.SelectedColor = Color;
    }

    /// <summary>
    /// The popup form is made top-most, with the width setting the base form allows.
    /// </summary>
    protected override DevExpress.ZenmeRix.Controls.XtraEditors.Popup.PopupBaseForm CreatePopupForm() {
      DevExpress.ZenmeRix.Controls.XtraEditors.Popup.PopupBaseForm result = base.CreatePopupForm();
      result.Properties.PopupFormWidth = 30;
      result.TopMost = true;
      return result;
    }

    /// <summary>
    /// The guard prevents a second open from counting this swatch twice.
    /// </summary>
    protected virtual void ShowColorGrid(bool aFromHover) {
      if (_ColorPickerIsUp)
        return;
      PrepareForPopup(aFromHover);
      ShowPopup();
      _ColorPickerIsUp = true;
      _ColorPickerUpCount++;
      // Focusing the grid routes Enter and Escape to its handlers.
      ColorGrid1.Focus();
    }

    public void ShowColorGrid() {
      ShowColorGrid(false);
    }

    /// <summary>
    /// Closes only a popup this swatch has counted as open; ClosePopup does nothing while the modal
    /// dialog is up.
    /// </summary>
    public void DoCloseUp() {
      if (_ColorPickerIsUp)
        this.ClosePopup();
    }

    /// <summary>
    /// After close-up, _RestoreColor holds the session's pre-popup color, or Empty if the color
    /// never changed.
    /// </summary>
    private void pccColorPicker_CloseUp(object sender, CloseUpEventArgs e) {
      if (_ColorPickerIsUp) _ColorPickerUpCount--;
      _ColorPickerIsUp = false;
      _CloseUpTimeStamp = DateTime.Now;;
      _RestoreColor = _OriginalColor;
      _OriginalColor = Color.Empty;
    }

    private void ColorGrid1_ColorChange(object aSender, Color aColor) {
      Color = aColor;
    }

    /// <summary>
    /// Both close flags are off while the dialog runs and are restored in finally even if
    /// ShowDialog throws. OK applies the color to the swatch and grid and closes, with _IsFromHover
    /// cleared so QueryCloseUp cannot cancel; Cancel leaves the popup open with focus on the
    /// button.
    /// </summary>
    private void btnCustomColor_Click(object sender, EventArgs e) {
      dlgColor.Color = Color;
      dlgColor.FullOpen = true;
      DialogResult dialogResult;
      _ModalDialogIsUp = true;
      bool lClose = false;
      try {
        InternalCloseOnLostFocus = false;
        InternalCloseOnOuterMouseClick = false;
        dialogResult = dlgColor.ShowDialog(TopLevelControl);
        if (dialogResult == DialogResult.OK) {
          Color = dlgColor.Color;
          ColorGrid1.SelectedColor = dlgColor.Color;
          lClose = true;
        }
      } finally {
        InternalCloseOnLostFocus = true;
        InternalCloseOnOuterMouseClick = true;
        _ModalDialogIsUp = false;
      }
      if (lClose) {
        _IsFromHover = false;
        DoCloseUp();
      } else {
        btnCustomColor.Focus();
      }
    }

    void pccColorPicker_EnterPressed(object sender, EventArgs e) {
      DoCloseUp();
    }

    /// <summary>
    /// Opening on Red, picking Blue in the grid, then pressing Escape sets Color back to Red before
    /// closing.
    /// </summary>
    void pccColorPicker_EscapePressed(object sender, EventArgs e) {
      if (_RestoreColor != System.Drawing.Color.Empty)
        Color = _RestoreColor;
      DoCloseUp();
    }

    private void ColorSwatch_Resize(object sender, EventArgs e) {
      this.Invalidate();
    }

    /// <summary>
    /// Treating Return and Escape as input keys delivers them to KeyDown instead of the form's
    /// dialog-key handling.
    /// </summary>
    protected override bool IsInputKey(Keys keyData) {
      if ((keyData == Keys.Return) || (keyData == Keys.Escape))
        return true;
      else
        return base.IsInputKey(keyData);
    }

    private void ColorSwatch_KeyDown(object sender, KeyEventArgs e) {
      if ((e.KeyData == Keys.Space) || (e.KeyData == Keys.Return))
        ShowColorGrid(false);
    }

    private void ColorSwatch_Enter(object sender, EventArgs e) {
      this.Invalidate();
    }

    private void ColorSwatch_Leave(object sender, EventArgs e) {
      this.Invalidate();
    }

    private void ColorGrid1_DoubleClick(object sender, EventArgs e) {
      DoCloseUp();
    }

    /// <summary>
    /// The name is centered both ways inside the swatch rectangle.
    /// </summary>
    private void DrawColorName(Graphics aGraphics, System.Drawing.Rectangle aRectangle) {
      Brush DrawBrush = new SolidBrush(_TextColor);
      StringFormat sFormat = StringFormat.GenericDefault;
      sFormat.Alignment = StringAlignment.Center;
      sFormat.LineAlignment = StringAlignment.Center;

      aGraphics.DrawString(ColorName, Font, DrawBrush, aRectangle, sFormat);
      DrawBrush.Dispose();
    }

    /// <summary>
    /// Light colors get a border 0.3 lightness darker, dark colors 0.3 lighter. The text brightness
    /// offset is (int)((0.5 - GrayScale) * 30) minus or plus 40: GrayScale 0.8 gives -9 - 40 = -49,
    /// GrayScale 0.2 gives 9 + 40 = 49. Red becomes "Red (RGB: FF0000)". Any exception is
    /// swallowed, leaving the previous values.
    /// </summary>
    protected virtual void CalculateColors() {
      try {
        Platform_Color aBaseColor = (Platform_Color)PlatformEngine.Convert(_Color);
        HueSatLight hsl = new HueSatLight(aBaseColor);
        if (hsl.IsLight) {
          hsl.Lightness -= 0.3;
          _TextColor = ColorCell.AdjustBrightness(_Color, (int)((0.5 - hsl.GrayScale) * 30d) - 40);
        } else {
          hsl.Lightness += 0.3;
          _TextColor = ColorCell.AdjustBrightness(_Color, (int)((0.5 - hsl.GrayScale) * 30d) + 40);
        }
        _BorderColor = PlatformEngine.ConvertBack<System.Drawing.Color>(hsl.AsRGB);
        string RGBString = string.Format("RGB: {0:X2}{1:X2}{2:X2}", _Color.R, _Color.G, _Color.B);

        if (_Color.IsKnownColor) {
          _ColorName = string.Format("{0} ({1})", _Color.Name, RGBString); ;
        } else {
          _ColorName = RGBString;
        }


      } catch { }
    }

    /// <summary>
    /// The tooltip, when assigned, shows the freshly computed color name.
    /// </summary>
    protected virtual void OnColorChange() {
      if (_ToolTip != null)
        _ToolTip.SetToolTip(this, _ColorName);
      if (ColorChange != null) {
        ColorChange(this, EventArgs.Empty);
      }
    }

    static public void OnCloseHoveredColorPickers(ColorSwatch aColorSwatch) {
      if (CloseHoveredColorPickers != null) CloseHoveredColorPickers(aColorSwatch);
    }

    static public void OnShowingColorPicker(ColorSwatch aColorSwatch) {
      if (ShowingColorPicker != null) ShowingColorPicker(aColorSwatch);
    }

    [Description("The selected color.")]
    [Category("Appearance")]
    public System.Drawing.Color Color {
      get { return _Color; }
      set {
        // Assigning the same color returns at once, so no event fires and no original color is
        // recorded.
        if (_Color == value) return;
        if (_OriginalColor == Color.Empty)
          _OriginalColor = _Color;
        _Color = value;
        CalculateColors();
        OnColorChange();
        Invalidate();
      }
    }

    [Category("Behavior"), Description("Determines whether mouse hovers over the color swatch will cause the color picker grid to drop down.")]
    public bool DropDownOnMouseHover {
      get { return _DropDownOnMouseHover; }
      set { _DropDownOnMouseHover = value; }
    }

    [Description("The name of the selected color.")]
    [Category("Appearance")]
    public string ColorName {
      get { return _ColorName; }
    }

    [Category("Behavior"), Description("Reference to a ToolTip component. This ColorSwatch will automatically set its hint to the color name when the color changes.")]
    public ToolTip ToolTip {
      get { return _ToolTip; }
      set { _ToolTip = value; }
    }

    [Description("Shows the name of the color inside the color swatch.")]
    [Category("Appearance")]
    public bool ShowColorName {
      get { return _ShowColorName; }
      set {
        if (_ShowColorName == value) return;
        _ShowColorName = value;
        Invalidate();
      }
    }

    [Description("Occurs when the color changes.")]
    [Category("Action")]
    public event System.EventHandler ColorChange;

    /// <summary>
    /// Another swatch starting to show its picker closes this one's open popup.
    /// </summary>
    private void ColorSwatch_ShowingColorPicker(ColorSwatch aColorSwatch) {
      if ((aColorSwatch != this) && _ColorPickerIsUp)
        this.DoCloseUp();
    }

    /// <summary>
    /// Only popups opened by hover are closed here; click-opened ones stay up.
    /// </summary>
    private void ColorSwatch_CloseHoveredColorPickers(ColorSwatch aColorSwatch) {
      if ((aColorSwatch != this) && _IsFromHover)
        this.DoCloseUp();
    }

    /// <summary>
    /// For 500 ms after a hover-open, close requests are cancelled so the mouse activity that
    /// follows the hover does not close it at once.
    /// </summary>
    private void ColorSwatch_QueryCloseUp(object sender, System.ComponentModel.CancelEventArgs e) {
      if (_IsFromHover) {
        if ((DateTime.Now - _HoverUpTimeStamp).TotalMilliseconds < 500)
          e.Cancel = true;
      }
    }

    protected override void ClosePopup(DevExpress.ZenmeRix.Controls.XtraEditors.PopupCloseMode closeMode) {
      if (!_ModalDialogIsUp) base.ClosePopup(closeMode);
    }

    /// <summary>
    /// Linear search over non-public instance properties by exact name; returns null when none
    /// matches.
    /// </summary>
    public System.Reflection.PropertyInfo GetNonPublicPropertyInfo(object aObject, string aPropName) {
      System.Reflection.PropertyInfo[] PropertyArray = aObject.GetType().GetProperties(System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance);
      foreach (System.Reflection.PropertyInfo aPropInfo in PropertyArray) {
        if (aPropInfo.Name == aPropName) {
          return aPropInfo;
        }
      }
      return null;
    }

    /// <summary>
    /// With no matching property, nothing is written and no error is raised.
    /// </summary>
    public void SetNonPublicValue(object aObject, string aPropName, object aValue) {
      System.Reflection.PropertyInfo PropertyInfo = GetNonPublicPropertyInfo(aObject, aPropName);
      if (PropertyInfo == null) return;
      PropertyInfo.SetValue(aObject, aValue, new object[] {});
    }

    /// <summary>
    /// Only the predefined Close button closes; clearing _IsFromHover keeps QueryCloseUp from
    /// cancelling it.
    /// </summary>
    private void btnClose_ButtonClick(object sender, ButtonPressedEventArgs e) {
      if (e.Button.Kind == ButtonPredefines.Close) {
        _IsFromHover = false;
        this.DoCloseUp();
      }
    }

    /// <summary>
    /// The getter reads the public property, while the setter writes a non-public member by name
    /// through reflection.
    /// </summary>
    public bool InternalCloseOnOuterMouseClick {
      get { return Properties.CloseOnOuterMouseClick; }
      set { SetNonPublicValue(Properties, "_closeOnOuterMouseClick", value); }
    }

    public bool InternalCloseOnLostFocus {
      get { return Properties.CloseOnLostFocus; }
      set { SetNonPublicValue(Properties, "_closeOnLostFocus", value); }
    }
  }

}
