/*
 * Shows a bordered popup hint with a caption and the controls supplied by one or more
 * IActionControls sources, and lets the user move among and run the ActionLink controls found
 * among them. Initialize builds the designer controls, collects every ActionLink at any depth into
 * _NavigationLinks while styling it and hooking its Execute, ShowPreview and HidePreview events,
 * then places the window. Show starts two timers: tmrEvents subscribes to EventNexus.KeyPressed on
 * its first tick, and tmrClose closes the window unless the mouse is over it. Keys move the
 * selection, run a link or dismiss the window, and running a link hides the window, raises
 * ActionExecute and then closes it.
 */
namespace DevExpress.SolriNex.Core
{
  using Microsoft.VisualStudio.Shell.Interop;
  using Microsoft.VisualStudio.TextManager.Interop;
  using System;
  using System.Collections.Generic;
  using System.ComponentModel;
  using System.Drawing;
  using System.Windows.Forms;
  using Microsoft.VisualStudio;
  using EnvDTE;

  public class ActionWindowHint : HintWindowBase
  {
    /// <summary>
    /// Indexes into buttonImages that the close-button mouse handlers switch between for the normal
    /// and the pressed image.
    /// </summary>
    private const int IMG_UnPressedCloseButton = 0;
    private const int IMG_PressedCloseButton = 1;

    /// <summary>
    /// Container that owns the timers and the image list created in InitializeComponent.
    /// </summary>
    private System.ComponentModel.IContainer components;
    private System.Windows.Forms.Timer tmrEvents;
    private System.Windows.Forms.Timer tmrClose;
    private FlowLayoutPanel stackPanel;
    private ImageList buttonImages;
    private Label btnClose;
    private Label lblCaption;

    /// <summary>
    /// Every ActionLink found by SetUpContol, in the order it was found; that order drives Tab and
    /// arrow navigation, and the link whose Selected flag is set is the current one.
    /// </summary>
    private List<ActionLink> _NavigationLinks;
    private Color _SelectedLinkColor;
    private Color _DefaultLinkColor;
    private Font _DefaultLinksFont;
    /// <summary>
    /// True when no start point was given, so the window is anchored to the lower-right of the
    /// active view and placed again each time its size changes.
    /// </summary>
    private bool _NeedRecalcPosition;
    private bool _HandleKeys;
    /// <summary>
    /// Close delay kept in milliseconds; the CloseInterval property reads and writes it in seconds.
    /// </summary>
    private int _CloseInterval;
    private bool _NavigationEnabled = true;
        
    /// <summary>
    /// Passing Point.Empty lets CalcPositionWindow choose the lower-right corner of the active text
    /// view or window.
    /// </summary>
    public ActionWindowHint(string caption, IActionControls actionControls) : this(caption, actionControls, Point.Empty)
    {
    }

    public ActionWindowHint(string caption, IActionControls actionControls, Point startPoint)
    {
      if (actionControls == null)
        throw new ArgumentNullException("actionControls");

      // Wraps the single source in a list so both constructors share Initialize.
      List<IActionControls> list = new List<IActionControls>();
      list.Add(actionControls);
      Initialize(caption, list, startPoint);
    }

    public ActionWindowHint(string caption, IEnumerable<IActionControls> actionControls, Point startPoint)
    {
      if (actionControls == null)
        throw new ArgumentNullException("actionControls");
      Initialize(caption, actionControls, startPoint);
    }

    /// <summary>
    /// Designer layout: the window auto-sizes around stackPanel, which holds the caption and
    /// receives the link controls; btnClose sits outside it at the top-right and starts hidden
    /// until CloseButtonVisible is set.
    /// </summary>
    private void InitializeComponent()
    {
      this.components = new System.ComponentModel.Container();
      System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ActionWindowHint));
      this.tmrEvents = new System.Windows.Forms.Timer(this.components);
      this.tmrClose = new System.Windows.Forms.Timer(this.components);
      this.stackPanel = new System.Windows.Forms.FlowLayoutPanel();
      this.lblCaption = new System.Windows.Forms.Label();
      this.btnClose = new System.Windows.Forms.Label();
      this.buttonImages = new System.Windows.Forms.ImageList(this.components);
      this.stackPanel.SuspendLayout();
      this.SuspendLayout();
      // 
      // tmrEvents
      // 
      this.tmrEvents.Interval = 400;
      this.tmrEvents.Tick += new System.EventHandler(this.tmrEvents_Tick);
      // 
      // tmrClose
      // 
      this.tmrClose.Tick += new System.EventHandler(this.tmrClose_Tick);
      // 
      // stackPanel
      // 
      this.stackPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
      this.stackPanel.AutoSize = true;
      this.stackPanel.BackColor = System.Drawing.Color.Transparent;
      this.stackPanel.Controls.Add(this.lblCaption);
      this.stackPanel.FlowDirection = System.Windows.Forms.FlowDirection.TopDown;
      this.stackPanel.Location = new System.Drawing.Point(0, 0);
      this.stackPanel.Name = "stackPanel";
      this.stackPanel.Padding = new System.Windows.Forms.Padding(2);
      this.stackPanel.Size = new System.Drawing.Size(93, 31);
      this.stackPanel.TabIndex = 1;
      // 
      // lblCaption
      // 
      this.lblCaption.AutoSize = true;
      this.lblCaption.Font = new System.Drawing.Font("Arial", 14.5F, ((System.Drawing.FontStyle)((System.Drawing.FontStyle.Bold))), System.Drawing.GraphicsUnit.Point, ((byte)(204)));
      this.lblCaption.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(206)))), ((int)(((byte)(146)))), ((int)(((byte)(90)))));
      this.lblCaption.Location = new System.Drawing.Point(5, 5);
      this.lblCaption.Margin = new System.Windows.Forms.Padding(3, 3, 3, 0);
      this.lblCaption.Name = "lblCaption";
      this.lblCaption.Size = new System.Drawing.Size(83, 24);
      this.lblCaption.TabIndex = 4;
      this.lblCaption.Text = "Caption";
      // 
      // btnClose
      // 
      this.btnClose.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
      this.btnClose.ImageIndex = 0;
      this.btnClose.ImageList = this.buttonImages;
      this.btnClose.Location = new System.Drawing.Point(209, 5);
      this.btnClose.Margin = new System.Windows.Forms.Padding(5);
      this.btnClose.Name = "btnClose";
      this.btnClose.Size = new System.Drawing.Size(12, 12);
      this.btnClose.TabIndex = 3;
      this.btnClose.Visible = false;
      this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
      this.btnClose.MouseDown += new System.Windows.Forms.MouseEventHandler(this.btnClose_MouseDown);
      this.btnClose.MouseLeave += new System.EventHandler(this.btnClose_MouseLeave);
      this.btnClose.MouseMove += new System.Windows.Forms.MouseEventHandler(this.btnClose_MouseMove);
      this.btnClose.MouseUp += new System.Windows.Forms.MouseEventHandler(this.btnClose_MouseUp);
      // 
      // buttonImages
      // 
      this.buttonImages.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("buttonImages.ImageStream")));
      this.buttonImages.TransparentColor = System.Drawing.Color.Lime;
      this.buttonImages.Images.SetKeyName(0, "");
      this.buttonImages.Images.SetKeyName(1, "");
      // 
      // ActionWindowHint
      // 
      this.AutoScaleDimensions = new System.Drawing.SizeF(120F, 120F);
      this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
      this.AutoSize = true;
      this.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
      this.BackColor = System.Drawing.SystemColors.Info;
      this.BorderColor = System.Drawing.Color.FromArgb(((int)(((byte)(205)))), ((int)(((byte)(205)))), ((int)(((byte)(175)))));
      this.ClientSize = new System.Drawing.Size(226, 169);
      this.Controls.Add(this.btnClose);
      this.Controls.Add(this.stackPanel);
      this.DisplayTime = -1;
      this.DoubleBuffered = true;
      this.HasBorder = true;
      this.Name = "ActionWindowHint";
      this.Padding = new System.Windows.Forms.Padding(0, 0, 0, 4);
      this.SizeChanged += new System.EventHandler(this.ActionWindowHint_SizeChanged);
      this.stackPanel.ResumeLayout(false);
      this.stackPanel.PerformLayout();
      this.ResumeLayout(false);
      this.PerformLayout();

    }

    /// <summary>
    /// Stops both timers and unsubscribes from KeyPressed, so a hidden window no longer reacts to
    /// keys or closes itself; UpdateSelectedLabel returns at once for null.
    /// </summary>
    public override void Hide()
    {
      base.Hide();
      UpdateSelectedLabel(null);
      EventNexus.KeyPressed -= new KeyPressedEventHandler(EventNexus_KeyPressed);
      this.tmrEvents.Stop();
      this.tmrClose.Stop();
    }

    /// <summary>
    /// Key handling is not attached here: tmrEvents subscribes on its first tick, 400 ms later, so
    /// key presses in that first interval are not handled. The close timer runs only when the
    /// stored interval is positive.
    /// </summary>
    public override void Show()
    {
      base.Show();
      tmrEvents.Start();
      if (_CloseInterval > 0)
      {
        tmrClose.Interval = _CloseInterval;
        tmrClose.Start();
      }
    }

    /// <summary>
    /// Order matters: InitializeComponent must create the controls before InitFieldsWithCaption
    /// reads their sizes and sets the link colors, font and the empty _NavigationLinks that
    /// SetUpControls then fills.
    /// </summary>
    private void Initialize(string caption, IEnumerable<IActionControls> actionControls, Point startPoint)
    {
      InitializeComponent();

      InitFieldsWithCaption(caption, startPoint);

      IEnumerable<Control> controls = GetControls(actionControls);
      if (controls != null)
      {
        SetUpControls(controls);
        // Links are styled before being added to stackPanel, which stacks them top-down below the
        // caption.
        foreach (Control control in controls)
          this.stackPanel.Controls.Add(control);
      }

      this.stackPanel.Invalidate(true);

      // Runs once with the given point; later SizeChanged events reposition the window only when
      // no point was given.
      CalcPositionWindow(startPoint);
    }

    /// <summary>
    /// Flattens the controls of every source into one list; a null list or a source returning null
    /// adds nothing, so the result is never null.
    /// </summary>
    private IEnumerable<Control> GetControls(IEnumerable<IActionControls> list)
    {
      List<Control> result = new List<Control>();
      if (list == null)
        return result;

      foreach (IActionControls actionControls in list)
      {
        IEnumerable<Control> controls = actionControls.GetControls();
        if (controls != null)
          result.AddRange(controls);
      }
      return result;
    }

    private void InitFieldsWithCaption(string caption, Point startPoint)
    {
      this.lblCaption.Text = caption;
      this._NavigationLinks = new List<ActionLink>();
      this._DefaultLinksFont = new System.Drawing.Font("Arial", 9F);
      this._SelectedLinkColor = Color.FromArgb(55, 55, 241);
      this._DefaultLinkColor = Color.FromArgb(131, 133, 235);
      this._NeedRecalcPosition = startPoint.IsEmpty;
      // Keeps the window at least as wide as the caption, the close button and a 5-pixel gap.
      this.MinimumSize = new Size(this.lblCaption.Width + this.btnClose.Width + 5, 0);
      // 45 seconds, stored as 45000 ms in _CloseInterval.
      this.CloseInterval = 45;
    }

    /// <summary>
    /// This overload and the ControlCollection one let the same recursion walk both the top-level
    /// sequence and each control's children.
    /// </summary>
    private void SetUpControls(IEnumerable<Control> controls)
    {
      if (controls == null)
        return;
      foreach (Control scan in controls)
        SetUpContol(scan);
    }

    private void SetUpControls(Control.ControlCollection controls)
    {
      if (controls == null)
        return;
      foreach (Control scan in controls)
        SetUpContol(scan);
    }

    /// <summary>
    /// Recurses into child controls so links nested inside panels are also styled and added to
    /// navigation, each parent before its children.
    /// </summary>
    private void SetUpContol(Control control)
    {
      ActionLink actionLink = control as ActionLink;
      if (actionLink != null)
        SetLinkLabelProperties(actionLink);
      SetUpControls(control.Controls);
    }

    private void SetLinkLabelProperties(ActionLink actionLink)
    {
      actionLink.LinkColor = this._DefaultLinkColor;
      actionLink.SelectedForeColor = this._SelectedLinkColor;
      actionLink.ForeColor = this._DefaultLinkColor;
      actionLink.Font = this._DefaultLinksFont;
      actionLink.BackColor = this.BackColor;
      // Handlers are attached once per visit, and each visit also appends the link to
      // _NavigationLinks, so a link reached twice is hooked and listed twice.
      actionLink.Execute += LinkLabel_Execute;
      actionLink.ShowPreview += LinkLabel_ShowPreview;
      actionLink.HidePreview += LinkLabel_HidePreview;
      this._NavigationLinks.Add(actionLink);
    }

    /// <summary>
    /// Restarts the countdown from the timer's current interval, so navigating with keys keeps the
    /// window open.
    /// </summary>
    private void RestartCloseTimer()
    {
      this.tmrClose.Stop();
      if (this._CloseInterval > 0)
        this.tmrClose.Start();
    }

    /// <summary>
    /// Repositions only auto-placed windows; an explicit start point stays fixed after
    /// construction.
    /// </summary>
    private void CalcPositionWindow()
    {
      if (!_NeedRecalcPosition)
        return;
      CalcPositionWindow(Point.Empty);
    }

    /// <summary>
    /// An empty point with auto placement aligns the window's bottom-right corner with the active
    /// text view's screen bounds, or else with the active window inset by 10 pixels; with neither,
    /// the window's own size is used, which yields (0, 0). For example a view ending at (1200, 900)
    /// and a 226 by 169 window give Left 974 and Top 731.
    /// </summary>
    private void CalcPositionWindow(Point startPoint)
    {
      if (startPoint.IsEmpty)
      {
        if (this._NeedRecalcPosition)
        {
          int bottom = this.Height;
          int right = this.Width;
          TextView active = SolriNex.Documents.ActiveTextView;
          if (active != null)
          {
            bottom = active.ScreenBounds.Bottom;
            right = active.ScreenBounds.Right;
          }
          else
          {
            Window vsActive = SolriNex.Windows.Active;
            if (vsActive != null)
            {
              bottom = vsActive.Top + vsActive.Height - 10;
              right = vsActive.Left + vsActive.Width - 10;
            }
          }

          startPoint = new Point();
          startPoint.Y = bottom - this.Height;
          startPoint.X = right - this.Width;
        }
        else
          startPoint = new Point(0, 0);
      }

      this.Top = startPoint.Y;
      this.Left = startPoint.X;
    }

    private void InvalidateLabel(ActionLink linkLabel)
    {
      this.InvalidateLabel(linkLabel, false);
    }

    /// <summary>
    /// Sets the flag and repaints only that link; a null link is ignored.
    /// </summary>
    private void InvalidateLabel(ActionLink linkLabel, bool selected)
    {
      if (linkLabel != null)
      {
        linkLabel.Selected = selected;
        linkLabel.Invalidate();
      }
    }

    /// <summary>
    /// Forwards to ActionHidePreview subscribers and logs any exception they throw instead of
    /// letting it escape the event handler; ShowPreview below works the same way.
    /// </summary>
    private void HidePreview(ActionLink linkLabel)
    {
      if (linkLabel == null)
        return;

      try
      {
        if (_ActionHidePreview != null)
          _ActionHidePreview(linkLabel);
      }
      catch (Exception ex)
      {
        DevExpress.SolriNex.Diagnostics.General.Log.SendException("FeatureUI: exception in action hide preview handler", ex);
      }
    }

    private void ShowPreview(ActionLink linkLabel)
    {
      if (linkLabel == null)
        return;
      try
      {
        if (_ActionShowPreview != null)
          _ActionShowPreview(linkLabel);
      }
      catch (Exception ex)
      {
        DevExpress.SolriNex.Diagnostics.General.Log.SendException("FeatureUI: exception in action show preview handler", ex);
      }
    }

    /// <summary>
    /// Off by default, so EventNexus_KeyPressed ignores every key until a caller turns it on.
    /// </summary>
    public bool HandleKeys
    {
      get { return _HandleKeys; }
      set { _HandleKeys = value; }
    }

    public bool CloseButtonVisible
    {
      get { return btnClose.Visible; }
      set { btnClose.Visible = value; }
    }

    /// <summary>
    /// Seconds outside, milliseconds inside: setting 3 stores 3000, and reading returns 3000 / 1000
    /// = 3.
    /// </summary>
    public int CloseInterval
    {
      get { return this._CloseInterval / 1000; }
      set
      {
        // Zero or a negative value disables the timer, and only the stored value is written below.
        // Show leaves the timer off while that stored value is not positive.
        if (value <= 0)
          this.tmrClose.Enabled = false;
        else
          this.tmrClose.Interval = value * 1000;
        this._CloseInterval = value * 1000;
      }
    }

    public bool NavigationEnabled
    {
      get { return this._NavigationEnabled; }
      set { this._NavigationEnabled = value; }
    }

    private void ExecuteLink(ActionLink link)
    {
      this.ExecuteLink(link, false);
    }
    /// <summary>
    /// Hides the preview and the window before running handlers, then closes the window even if a
    /// handler throws, since the catch only logs. With sendToLink set, as the Return key does, the
    /// link's own ExecuteAction also runs after the ActionExecute subscribers; a link's Execute
    /// event only raises ActionExecute.
    /// </summary>
    private void ExecuteLink(ActionLink link, bool sendToLink)
    {
      if (link == null)
        return;

      HidePreview(link);
      Hide();

      try
      {
        if (_ActionExecute != null)
          _ActionExecute(link);
        if (sendToLink)
          link.ExecuteAction();
      }
      catch (Exception ex)
      {
        DevExpress.SolriNex.Diagnostics.General.Log.SendException("FeatureUI: exception in action execute handler", ex);
      }
      Close();
    }

    /// <summary>
    /// Marks exactly the given link as selected and clears all the others, comparing references;
    /// null leaves the current selection unchanged.
    /// </summary>
    private void UpdateSelectedLabel(ActionLink linkSender)
    {
      if (linkSender == null || this._NavigationLinks == null)
        return;

      foreach (ActionLink actionLinkScan in this._NavigationLinks)
        actionLinkScan.Selected = (System.Object)linkSender == (System.Object)actionLinkScan;
    }

    /// <summary>
    /// Maps the vertical part of a ContentAlignment: bottom values to Far, middle values to Center
    /// and top values to Near.
    /// </summary>
    private StringAlignment TranslateLineAlignment(ContentAlignment align)
    {
      if (align == ContentAlignment.BottomCenter || align == ContentAlignment.BottomLeft || align == ContentAlignment.BottomRight)
        return StringAlignment.Far;
      if(align == ContentAlignment.MiddleCenter || align == ContentAlignment.MiddleLeft || align == ContentAlignment.MiddleRight)
        return StringAlignment.Center;
      return StringAlignment.Near;
    }

    /// <summary>
    /// Horizontal counterpart: right values give Far, center values Center and left values Near;
    /// BottomRight, for example, yields Far here and Far for the line alignment.
    /// </summary>
    private StringAlignment TranslateAlignment(ContentAlignment align)
    {
      if (align == ContentAlignment.BottomRight || align == ContentAlignment.MiddleRight || align == ContentAlignment.TopRight)
        return StringAlignment.Far;
      if(align == ContentAlignment.BottomCenter || align == ContentAlignment.MiddleCenter || align == ContentAlignment.TopCenter)
        return StringAlignment.Center;
      return StringAlignment.Near;
    }

    private StringFormat StringFormatForAlignment(ContentAlignment align)
    {
      StringFormat format = new StringFormat();
      format.Alignment = TranslateAlignment(align);
      format.LineAlignment = TranslateLineAlignment(align);
      return format;
    }

    /// <summary>
    /// Adds right-to-left direction when the control uses it, ellipsis trimming limited to whole
    /// lines when asked, and trailing-space measurement for auto-sized controls; the caller owns
    /// the returned StringFormat.
    /// </summary>
    private StringFormat CreateStringFormat(Control control, ContentAlignment textAlign, bool showEllipsis)
    {
      StringFormat stringFormat = StringFormatForAlignment(textAlign);
      if (control.RightToLeft == RightToLeft.Yes)
        stringFormat.FormatFlags |= StringFormatFlags.DirectionRightToLeft;
      if (showEllipsis)
      {
        stringFormat.Trimming = StringTrimming.EllipsisCharacter;
        stringFormat.FormatFlags |= StringFormatFlags.LineLimit;
      }
      if (control.AutoSize)
        stringFormat.FormatFlags |= StringFormatFlags.MeasureTrailingSpaces;
      return stringFormat;
    }

    #region Events
    private void LinkLabel_Execute(object sender, EventArgs e)
    {
      ExecuteLink(sender as ActionLink);
    }

    private void LinkLabel_HidePreview(object sender, EventArgs e)
    {
      HidePreview(sender as ActionLink);
    }

    /// <summary>
    /// Selecting on preview keeps hover and keyboard navigation on the same current link.
    /// </summary>
    private void LinkLabel_ShowPreview(object sender, EventArgs e)
    {
      ActionLink linkLabel = sender as ActionLink;
      this.UpdateSelectedLabel(linkLabel);
      this.ShowPreview(linkLabel);
    }

    #endregion

    #region Form

    /// <summary>
    /// Runs once: it stops itself, then subscribes to key presses until Hide unsubscribes.
    /// </summary>
    private void tmrEvents_Tick(object sender, EventArgs e)
    {
      this.tmrEvents.Stop();
      EventNexus.KeyPressed += new KeyPressedEventHandler(EventNexus_KeyPressed);
    }

    /// <summary>
    /// While the cursor is inside the window's screen bounds the timer is rearmed at 2 seconds, so
    /// the window closes about 2 seconds after the mouse leaves; later restarts keep that 2-second
    /// interval.
    /// </summary>
    private void tmrClose_Tick(object sender, EventArgs e)
    {
      Point mousePosition = Control.MousePosition;
      Rectangle bounds = new Rectangle(this.Location, this.Size);

      if (bounds.Contains(mousePosition))
      {
        tmrClose.Interval = 2000;
        tmrClose.Start();
      }
      else
      {
        Hide();
        Close();
      }
    }
    #endregion

    #region Keys handling

    /// <summary>
    /// Advances the selection with wrap-around: no selection picks the first link, and the last
    /// link wraps to the first, so with three links and index 2 selected the next is index 0. With
    /// nothing to navigate the window is only hidden, not closed.
    /// </summary>
    private void NavigateNext()
    {
      if (!CanNavigate)
      {
        Hide();
        return;
      }

      RestartCloseTimer();
      if (SelectedLink == null)
      {
        UpdateSelectedLabel(this._NavigationLinks[0]);
        return;
      }

      int prevLinkLabelIndex = this._NavigationLinks.IndexOf(SelectedLink);
      if (prevLinkLabelIndex == this._NavigationLinks.Count - 1)
      {
        UpdateSelectedLabel(this._NavigationLinks[0]);
        return;
      }

      UpdateSelectedLabel(this._NavigationLinks[prevLinkLabelIndex + 1]);
    }

    /// <summary>
    /// Mirror of NavigateNext: no selection or the first link selects the last one.
    /// </summary>
    private void NavigatePrevious()
    {
      if (!CanNavigate)
      {
        Hide();
        return;
      }

      RestartCloseTimer();
      if (SelectedLink == null)
      {
        UpdateSelectedLabel(this._NavigationLinks[this._NavigationLinks.Count - 1]);
        return;
      }
      int prevLinkLabelIndex = this._NavigationLinks.IndexOf(SelectedLink);
      if (prevLinkLabelIndex == 0)
      {
        UpdateSelectedLabel(this._NavigationLinks[this._NavigationLinks.Count - 1]);
        return;
      }
      UpdateSelectedLabel(this._NavigationLinks[prevLinkLabelIndex - 1]);
    }

    #endregion

    /// <summary>
    /// Navigation keys are eaten only when there are links to move among; Escape is always eaten,
    /// and any other key closes the window without being eaten. Return with no selection only
    /// selects the first link, otherwise it runs the selected link and its own action.
    /// </summary>
    private void EventNexus_KeyPressed(KeyPressedEventArgs ea)
    {
      if (!_HandleKeys)
        return;

      switch (ea.KeyCode)
      {
        case ((int)(Keys.Tab)):
          if (CanNavigate)
            ea.EatKey();
          if (!ea.ShiftKeyDown)
            NavigateNext();
          else
            NavigatePrevious();
          break;
        case ((int)Keys.Return):
          if (CanNavigate)
            ea.EatKey();
          if (SelectedLink == null)
            NavigateNext();
          else
            ExecuteLink(SelectedLink, true);
          break;
        case ((int)Keys.Up):
        case ((int)Keys.Left):
          if (CanNavigate)
            ea.EatKey();
          NavigatePrevious();
          break;
        case ((int)Keys.Right):
        case ((int)Keys.Down):
          if (CanNavigate)
            ea.EatKey();
          NavigateNext();
          break;
        case ((int)Keys.Escape):
          ea.EatKey();
          Hide();
          Close();
          break;
        default:
          Hide();
          Close();
          break;
      }
    }

    /// <summary>
    /// False when navigation is switched off or there are no links, which also makes the navigation
    /// methods hide the window.
    /// </summary>
    private bool CanNavigate
    {
      get { return this._NavigationEnabled && this._NavigationLinks != null && this._NavigationLinks.Count > 0; }
    }

    /// <summary>
    /// Linear scan for the first link with Selected set; null when none is.
    /// </summary>
    private ActionLink SelectedLink
    {
      get
      {
        if (this._NavigationLinks == null)
          return null;
        foreach (ActionLink navigationLink in this._NavigationLinks)
        {
          if (navigationLink.Selected)
            return navigationLink;
        }
        return null;
      }
    }

    /// <summary>
    /// Auto-sizing changes the size as controls are laid out, so auto-placed windows are
    /// re-anchored to the bottom-right each time.
    /// </summary>
    private void ActionWindowHint_SizeChanged(object sender, EventArgs e)
    {
      CalcPositionWindow();
    }

    #region Close Button
    private void btnClose_MouseDown(object sender, MouseEventArgs e)
    {
      btnClose.ImageIndex = IMG_PressedCloseButton;
    }

    private void btnClose_MouseLeave(object sender, EventArgs e)
    {
      btnClose.ImageIndex = IMG_UnPressedCloseButton;
    }

    private void btnClose_MouseUp(object sender, MouseEventArgs e)
    {
      btnClose.ImageIndex = IMG_UnPressedCloseButton;
    }

    /// <summary>
    /// Shows the pressed image only while the left button is held with the cursor over the button,
    /// so dragging out and back in toggles it.
    /// </summary>
    private void btnClose_MouseMove(object sender, MouseEventArgs e)
    {
      bool equalsLocation = this.btnClose.ClientRectangle.Contains(e.Location);
      bool leftPressed = e.Button == MouseButtons.Left;
      int imgIndex = equalsLocation && leftPressed ? IMG_PressedCloseButton : IMG_UnPressedCloseButton;
      this.btnClose.ImageIndex = imgIndex;
    }

    private void btnClose_Click(object sender, EventArgs e)
    {
      Hide();
      Close();
    }
    #endregion

    #region Delegates and Events
    /// <summary>
    /// Signature shared by the three events; the argument is the link concerned.
    /// </summary>
    public delegate void ActionHandler(ActionLink action);

    private ActionHandler _ActionHidePreview;
    private ActionHandler _ActionShowPreview;
    private ActionHandler _ActionExecute;
    /// <summary>
    /// The accessors build the combined delegate and publish it with Interlocked.CompareExchange,
    /// retrying when another thread replaced the field in between, so concurrent add and remove
    /// calls are not lost.
    /// </summary>
    public event ActionHandler ActionHidePreview
    {
      add
      {
        ActionHandler originalValue;
        ActionHandler suggestedValue = _ActionHidePreview;
        do
        {
          originalValue = suggestedValue;
          ActionHandler newValue = originalValue + value;
          suggestedValue = System.Threading.Interlocked.CompareExchange<ActionHandler>(ref _ActionHidePreview, newValue, originalValue);
        } while (suggestedValue != originalValue);
      }
      remove
      {
        ActionHandler originalValue;
        ActionHandler suggestedValue = _ActionHidePreview;
        do
        {
          originalValue = suggestedValue;
          ActionHandler newValue = originalValue - value;
          suggestedValue = System.Threading.Interlocked.CompareExchange<ActionHandler>(ref _ActionHidePreview, newValue, originalValue);
        } while (suggestedValue != originalValue);
      }
    }
    /// <summary>
    /// Same compare-and-swap add and remove loops as ActionHidePreview.
    /// </summary>
    public event ActionHandler ActionShowPreview
    {
      add
      {
        ActionHandler originalValue;
        ActionHandler suggestedValue = _ActionShowPreview;
        do
        {
          originalValue = suggestedValue;
          ActionHandler newValue = originalValue + value;
          suggestedValue = System.Threading.Interlocked.CompareExchange<ActionHandler>(ref _ActionShowPreview, newValue, originalValue);
        } while (suggestedValue != originalValue);
      }
      remove
      {
        ActionHandler originalValue;
        ActionHandler suggestedValue = _ActionShowPreview;
        do
        {
          originalValue = suggestedValue;
          ActionHandler newValue = originalValue - value;
          suggestedValue = System.Threading.Interlocked.CompareExchange<ActionHandler>(ref _ActionShowPreview, newValue, originalValue);
        } while (suggestedValue != originalValue);

      }
    }
    /// <summary>
    /// Same compare-and-swap add and remove loops as ActionHidePreview.
    /// </summary>
    public event ActionHandler ActionExecute
    {
      add
      {
        ActionHandler originalValue;
        ActionHandler suggestedValue = _ActionExecute;
        do
        {
          originalValue = suggestedValue;
          ActionHandler newValue = originalValue + value;
          suggestedValue = System.Threading.Interlocked.CompareExchange<ActionHandler>(ref _ActionExecute, newValue, originalValue);
        } while (suggestedValue != originalValue);
      }
      remove
      {
        ActionHandler originalValue;
        ActionHandler suggestedValue = _ActionExecute;
        do
        {
          originalValue = suggestedValue;
          ActionHandler newValue = originalValue - value;
          suggestedValue = System.Threading.Interlocked.CompareExchange<ActionHandler>(ref _ActionExecute, newValue, originalValue);
        } while (suggestedValue != originalValue);
      }
    }
    #endregion
  }
}
