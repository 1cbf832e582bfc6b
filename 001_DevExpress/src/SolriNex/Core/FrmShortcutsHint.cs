/*
 * Shows a borderless sliding popup that lists the key/behavior rows of a ShortcutsHint under a
 * title tab and a legend strip, with close, hide and help image buttons. The ShortcutsHint setter
 * stores the hint and decides whether help is offered. OnBeforeShow refreshes key names, marks the
 * last row and measures the title and legend. GetSize then measures the rows and fixes _FormWidth
 * and _FormHeight, which DrawContent and the slide rectangles read. Mouse handlers and a 200 ms
 * timer track hover and press state on the buttons for tooltips, dragging and actions, while
 * static EventNexus events adjust window z-order and visibility.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using System.Drawing;
using System.Security.Permissions;
using EnvDTE;

namespace DevExpress.SolriNex.Core {
	/// <summary>
	/// ShowToolTip provides the ITooltipProvider behaviour, and CheckMousePosition tells
	/// SolriNex.Hints which button is under the mouse so that a tooltip can be requested for it.
	/// </summary>
	public class FrmShortcutsHint : SlideWindow, ITooltipProvider {
		#region Implementation

		/// <summary>
		/// Passing nulls keeps the default legend captions "Key" and "Behavior".
		/// </summary>
		public FrmShortcutsHint() : this(null, null) {
		}
		/// <summary>
		/// A non-null key or behavior only replaces the matching legend caption; these strings are
		/// measured later in CalculateCoordinates and drawn in DrawLegend.
		/// </summary>
		public FrmShortcutsHint(string key, string behavior) {
			if (key != null)
				this.Key = key;

			if (behavior != null)
				this.Behavior = behavior;

			InitializeComponent();
			// A WinForms Timer starts disabled, and CheckMousePosition enables it only while the
			// mouse is over a button. Each tick re-checks the cursor, which catches the mouse
			// leaving the form when no MouseMove arrives.
			this._CheckToolTipTimer = new System.Windows.Forms.Timer();
			this._CheckToolTipTimer.Interval = 200;
			this._CheckToolTipTimer.Tick += new EventHandler(CheckToolTipTimer_Tick);

			_DrawRowEventArgs = new DrawRowEventArgs();
			// INT_IconWidth is static, so every new instance overwrites it with this image list's
			// icon width (15 from the designer).
			INT_IconWidth = ilBehaviorIcons.ImageSize.Width;

			// These are static events, so each instance stays referenced by them until Dispose
			// removes the handlers. Removal works with new delegates because delegates compare
			// equal on target and method.
			DevExpress.SolriNex.Core.EventNexus.VisualStudioDeactivated += new DefaultHandler(EventNexus_VisualStudioDeactivated);
			DevExpress.SolriNex.Core.EventNexus.VisualStudioActivated += new DefaultHandler(EventNexus_VisualStudioActivated);
			DevExpress.SolriNex.Core.EventNexus.IntellisenseActivated += new DefaultHandler(EventNexus_IntellisenseActivated);
		}

		/// <summary>
		/// These are image indices into ilImages, as up/down pairs for close, hide and help. The
		/// Paint handler picks the down image only while a button is both pressed and hovered.
		/// </summary>
		const int INT_CloseButtonUp = 0;
		const int INT_CloseButtonDown = 1;
		const int INT_HideButtonUp = 2;
		const int INT_HideButtonDown = 3;
		const int INT_HelpButtonUp = 4;
		const int INT_HelpButtonDown = 5;
		const int _TitleTopMargin = 5;
		const int _TitleBottomMargin = 2;
		/// <summary>
		/// This flag is static and public, so it switches the hide button for every instance at
		/// once. It is read by GetSize, DrawButtons, CheckMousePosition, the MouseUp handler and
		/// Paint.
		/// </summary>
		public static bool ShowHideButton = true;
		/// <summary>
		/// This is the vertical padding above row text; DrawShortcut adds it to each row's top when
		/// placing key and behavior text.
		/// </summary>
		public static int TextTopBottomMargin = 2;
		const int INT_InterButtonSpacing = 2;
		const int INT_KeyLabelYOffset = 2;
		const int INT_CursorHeightAdjust = 11;
		const int INT_TitleHeightSubtract = 3;
		const int INT_TitleWidthSubtract = 2;
		internal static int INT_IconWidth = 15;
		const int _LegendTopMargin = 2;
		const int _LegendBottomMargin = 2;
		const int INT_CursorHintVerticalSpacing = 3;
		const int _ButtonTopMargin = 4;
		const int _ButtonRightMargin = 4;
		const int _TextLeftRightMargin = 4;
		/// <summary>
		/// The icon margin is applied on both sides of a row icon: CalculateTotalRowSize adds it
		/// twice to the behavior row width, and DrawShortcut adds it once before the icon and once
		/// after the widest icon.
		/// </summary>
		internal const int INT_IconMargin = 2;

		const string STR_ShowUserGuide = "ShowUserGuide";

		System.Windows.Forms.Timer _CheckToolTipTimer;
		/// <summary>
		/// This holds the negated client position of the last mouse-down. Adding it to the screen
		/// mouse position during a drag gives the form's new top-left, so the grabbed point stays
		/// under the cursor.
		/// </summary>
		System.Drawing.Point _MouseOffet;

		bool _DesignTime = false;
		bool _MouseInCloseButton = false;
		bool _MouseDownInCloseButton = false;
		bool _MouseInHideButton = false;
		bool _MouseDownInHideButton = false;
		bool _MouseInHelpButton = false;
		bool _MouseDownInHelpButton = false;

		/// <summary>
		/// Set by GetSize; the drawing methods use these as the outer bounds of every line and
		/// fill.
		/// </summary>
		int _FormHeight;
		int _LegendHeight;
		int _FormWidth;

		/// <summary>
		/// Set by CalculateCoordinates as the title margins plus the adjusted title text height;
		/// the legend and button positions are measured from it.
		/// </summary>
		int _TitleHeight;
		int _TotalRowHeight;

		int _TitleTextWidth;
		int _TitleTextHeight;

		/// <summary>
		/// Recomputed by the ShortcutsHint setter from UserGuidePage.
		/// </summary>
		internal bool _ShowHelpButton = false;
		int _LegendTextHeight;
		int _LegendKeyTextWidth;
		int _LegendBehaviorTextWidth;

		/// <summary>
		/// Filled by CalculateTotalRowSize from visible, non-custom-sized rows, and each includes 2
		/// * _TextLeftRightMargin once the loop ends.
		/// </summary>
		int _MaxKeyTextWidth;
		int _MaxBehaviorTextWidth;
		int _MaxBehaviorRowWidth;
		int _MaxIconWidth;


		/// <summary>
		/// Fonts, brushes and pens are built from SolriNex.Hints.Settings once, when the instance
		/// is constructed, so later settings changes only affect newly created forms.
		/// DisposeObjects releases them all.
		/// </summary>
		System.Drawing.Font TitleFont = new Font(
			SolriNex.Hints.Settings.TitleFontName,
			SolriNex.Hints.Settings.TitleFontSize,
			SolriNex.Hints.Settings.TitleFontStyle);
		System.Drawing.Font LegendFont = new Font(
			SolriNex.Hints.Settings.LegendFontName,
			SolriNex.Hints.Settings.LegendFontSize,
			SolriNex.Hints.Settings.LegendFontStyle);
		System.Drawing.Font KeyFont = new Font(
			SolriNex.Hints.Settings.KeyFontName,
			SolriNex.Hints.Settings.KeyFontSize,
			SolriNex.Hints.Settings.KeyFontStyle);
		System.Drawing.Font BehaviorFont = new Font(
			SolriNex.Hints.Settings.BehaviorFontName,
			SolriNex.Hints.Settings.BehaviorFontSize,
			SolriNex.Hints.Settings.BehaviorFontStyle);

		System.Drawing.Font BehaviorEseldavoFont = new Font(
			SolriNex.Hints.Settings.BehaviorEseldavoFontName,
			SolriNex.Hints.Settings.BehaviorEseldavoFontSize,
			SolriNex.Hints.Settings.BehaviorEseldavoFontStyle);

		System.Drawing.Brush TitleBackgroundBrush = new SolidBrush(
			SolriNex.Hints.Settings.TitleBackgroundColor);
		System.Drawing.Brush LegendBackgroundBrush = new SolidBrush(
			SolriNex.Hints.Settings.LegendBackgroundColor);
		System.Drawing.Brush LegendTextBrush = new SolidBrush(
			SolriNex.Hints.Settings.LegendTextColor);
		System.Drawing.Brush DataBackgroundBrush = new SolidBrush(
			SolriNex.Hints.Settings.DataBackgroundColor);
		System.Drawing.Brush TitleBrush = new SolidBrush(
			SolriNex.Hints.Settings.TitleColor);
		System.Drawing.Brush KeyTextBrush = new SolidBrush(
			SolriNex.Hints.Settings.KeyTextColor);
		System.Drawing.Brush BehaviorTextBrush = new SolidBrush(
			SolriNex.Hints.Settings.BehaviorTextColor);

		System.Drawing.Pen HorizontalLinePen = new Pen(
			SolriNex.Hints.Settings.HorizontalLineColor);
		System.Drawing.Pen VerticalLinePen = new Pen(
			SolriNex.Hints.Settings.VerticalLineColor);
		System.Drawing.Pen KeyVerticalHighlightPen = new Pen(
			SolriNex.Hints.Settings.KeyVerticalHighlightColor);
		System.Drawing.Pen KeyVerticalShadowPen = new Pen(
			SolriNex.Hints.Settings.KeyVerticalShadowColor);
		System.Drawing.Pen BehaviorVerticalHighlightPen = new Pen(
			SolriNex.Hints.Settings.BehaviorVerticalHighlightColor);
		System.Drawing.Pen LegendHorizontalHighlightPen = new Pen(
			SolriNex.Hints.Settings.LegendHorizontalHighlightColor);
		System.Drawing.Pen LegendHorizontalShadowPen = new Pen(
			SolriNex.Hints.Settings.LegendHorizontalShadowColor);

		System.Drawing.Pen TitleOutlinePen = new Pen(
			SolriNex.Hints.Settings.TitleOutlineColor);
		System.Drawing.Pen TitleHighlightPen = new Pen(
			SolriNex.Hints.Settings.TitleHighlightColor);
		System.Drawing.Pen TitleDiagonalHighlightPen = new Pen(
			SolriNex.Hints.Settings.TitleDiagonalHighlightColor);
		System.Drawing.Pen FormOutlinePen = new Pen(
			SolriNex.Hints.Settings.FormOutlineColor);
		System.Drawing.Pen FormTopLinePen = new Pen(
			SolriNex.Hints.Settings.FormTopLineColor);
		System.Drawing.Pen FormInsideLowerRightShadowPen = new Pen(
			SolriNex.Hints.Settings.FormInsideLowerRightShadowColor);

		System.Drawing.Pen GroupSeparatorPen=new Pen(
			SolriNex.Hints.Settings.GroupSeparatorColor);

		
		/// <summary>
		/// These are the default legend captions and the row texts that UpdateKeyNames pushes into
		/// every row before it is shown.
		/// </summary>
		string _Behavior = "Behavior";
		string _Key = "Key";
		string _Undefined="{undefined}";
		string _Or=" or ";

		/// <summary>
		/// This single args object is refilled by SetDrawRowEventArgs for every row. A DrawRow
		/// handler that holds on to it will see it overwritten by the next row.
		/// </summary>
		DrawRowEventArgs _DrawRowEventArgs;
		ShortcutsHint _ShortcutsHint;

		/// <summary>
		/// The event handlers and the Hints tooltip reference are released even when disposing is
		/// false, so neither the static events nor Hints keep pointing at a disposed form. Managed
		/// GDI objects are released only on an explicit dispose.
		/// </summary>
		protected override void Dispose(bool disposing) {
			DevExpress.SolriNex.Core.EventNexus.VisualStudioActivated -= new DefaultHandler(EventNexus_VisualStudioActivated);
			DevExpress.SolriNex.Core.EventNexus.VisualStudioDeactivated -= new DefaultHandler(EventNexus_VisualStudioDeactivated);
			DevExpress.SolriNex.Core.EventNexus.IntellisenseActivated -= new DefaultHandler(EventNexus_IntellisenseActivated);
			if (SolriNex.Hints != null)
				SolriNex.Hints.SetLastTooltipControlUnderMouse(null, null);
			if (disposing) {
				if (components != null)
					components.Dispose();

				DisposeObjects();
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// Releases every font, brush and pen created by the field initializers; each one is
		/// null-checked before Dispose.
		/// </summary>
		private void DisposeObjects() {
			if (TitleFont != null)
				TitleFont.Dispose();
			if (LegendFont != null)
				LegendFont.Dispose();
			if (KeyFont != null)
				KeyFont.Dispose();
			if (BehaviorFont != null)
				BehaviorFont.Dispose();
			if (BehaviorEseldavoFont != null)
				BehaviorEseldavoFont.Dispose();
			if (TitleBackgroundBrush != null)
				TitleBackgroundBrush.Dispose();
			if (LegendBackgroundBrush != null)
				LegendBackgroundBrush.Dispose();
			if (LegendTextBrush != null)
				LegendTextBrush.Dispose();
			if (DataBackgroundBrush != null)
				DataBackgroundBrush.Dispose();
			if (TitleBrush != null)
				TitleBrush.Dispose();
			if (KeyTextBrush != null)
				KeyTextBrush.Dispose();
			if (BehaviorTextBrush != null)
				BehaviorTextBrush.Dispose();
			if (HorizontalLinePen != null)
				HorizontalLinePen.Dispose();
			if (VerticalLinePen != null)
				VerticalLinePen.Dispose();
			if (KeyVerticalHighlightPen != null)
				KeyVerticalHighlightPen.Dispose();
			if (KeyVerticalShadowPen != null)
				KeyVerticalShadowPen.Dispose();
			if (BehaviorVerticalHighlightPen != null)
				BehaviorVerticalHighlightPen.Dispose();
			if (LegendHorizontalHighlightPen != null)
				LegendHorizontalHighlightPen.Dispose();
			if (LegendHorizontalShadowPen != null)
				LegendHorizontalShadowPen.Dispose();
			if (TitleOutlinePen != null)
				TitleOutlinePen.Dispose();
			if (TitleHighlightPen != null)
				TitleHighlightPen.Dispose();
			if (TitleDiagonalHighlightPen != null)
				TitleDiagonalHighlightPen.Dispose();
			if (FormOutlinePen != null)
				FormOutlinePen.Dispose();
			if (FormTopLinePen != null)
				FormTopLinePen.Dispose();
			if (FormInsideLowerRightShadowPen != null)
				FormInsideLowerRightShadowPen.Dispose();
			if (GroupSeparatorPen != null)
				GroupSeparatorPen.Dispose();
			
			
		}

		#region Windows Form Designer generated code

		/// <summary>
		/// The buttons are used for their Bounds and Location, which the form hit-tests against
		/// mouse coordinates and paints ilImages onto itself.
		/// </summary>
		private DevExpress.ZenmeRix.Controls.XtraEditors.SimpleButton btnClose;
		private System.Windows.Forms.ImageList ilImages;
		private DevExpress.ZenmeRix.Controls.XtraEditors.SimpleButton btnHide;
		private System.Windows.Forms.ImageList ilBehaviorIcons;
		private DevExpress.ZenmeRix.Controls.XtraEditors.SimpleButton btnHelp;
		private System.ComponentModel.IContainer components;

		/// <summary>
		/// The button locations set here are only initial values; DrawButtons moves the buttons
		/// relative to the measured form width and title height on every content draw.
		/// </summary>
		void InitializeComponent() {
			this.components = new System.ComponentModel.Container();
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(FrmShortcutsHint));
			this.btnClose = new DevExpress.ZenmeRix.Controls.XtraEditors.SimpleButton();
			this.ilImages = new System.Windows.Forms.ImageList(this.components);
			this.btnHide = new DevExpress.ZenmeRix.Controls.XtraEditors.SimpleButton();
			this.btnHelp = new DevExpress.ZenmeRix.Controls.XtraEditors.SimpleButton();
			this.ilBehaviorIcons = new System.Windows.Forms.ImageList(this.components);
			this.SuspendLayout();
			// 
			// btnClose
			// 
			this.btnClose.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
			this.btnClose.ButtonStyle = DevExpress.ZenmeRix.Controls.XtraEditors.Controls.BorderStyles.NoBorder;
			this.btnClose.ImageLocation = DevExpress.ZenmeRix.Controls.XtraEditors.ImageLocation.MiddleBeforeText;
			this.btnClose.ImageIndex = 0;
			this.btnClose.ImageList = this.ilImages;
			this.btnClose.Location = new System.Drawing.Point(98, 4);
			this.btnClose.Name = "btnClose";
			this.btnClose.Size = new System.Drawing.Size(12, 12);
			this.btnClose.TabIndex = 1;
			this.btnClose.TabStop = false;
			// 
			// ilImages
			// 
			this.ilImages.ColorDepth = System.Windows.Forms.ColorDepth.Depth16Bit;
			this.ilImages.ImageSize = new System.Drawing.Size(12, 12);
			this.ilImages.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("ilImages.ImageStream")));
			this.ilImages.TransparentColor = System.Drawing.Color.Transparent;
			// 
			// btnHide
			// 
			this.btnHide.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
			this.btnHide.ButtonStyle = DevExpress.ZenmeRix.Controls.XtraEditors.Controls.BorderStyles.NoBorder;
			this.btnHide.ImageLocation = DevExpress.ZenmeRix.Controls.XtraEditors.ImageLocation.MiddleBeforeText;
			this.btnHide.ImageIndex = 2;
			this.btnHide.ImageList = this.ilImages;
			this.btnHide.Location = new System.Drawing.Point(85, 4);
			this.btnHide.Name = "btnHide";
			this.btnHide.Size = new System.Drawing.Size(12, 12);
			this.btnHide.TabIndex = 2;
			this.btnHide.TabStop = false;
			// 
			// btnHelp
			// 
			this.btnHelp.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
			this.btnHelp.ButtonStyle = DevExpress.ZenmeRix.Controls.XtraEditors.Controls.BorderStyles.NoBorder;
			this.btnHelp.ImageLocation = DevExpress.ZenmeRix.Controls.XtraEditors.ImageLocation.MiddleBeforeText;
			this.btnHelp.ImageIndex = 4;
			this.btnHelp.ImageList = this.ilImages;
			this.btnHelp.Location = new System.Drawing.Point(72, 4);
			this.btnHelp.Name = "btnHelp";
			this.btnHelp.Size = new System.Drawing.Size(12, 12);
			this.btnHelp.TabIndex = 3;
			this.btnHelp.TabStop = false;
			// 
			// ilBehaviorIcons
			// 
			this.ilBehaviorIcons.ColorDepth = System.Windows.Forms.ColorDepth.Depth16Bit;
			this.ilBehaviorIcons.ImageSize = new System.Drawing.Size(15, 15);
			this.ilBehaviorIcons.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("ilBehaviorIcons.ImageStream")));
			this.ilBehaviorIcons.TransparentColor = System.Drawing.Color.Transparent;
			// 
			// FrmShortcutsHint
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(114, 119);
			this.Controls.Add(this.btnHelp);
			this.Controls.Add(this.btnHide);
			this.Controls.Add(this.btnClose);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
			this.Name = "FrmShortcutsHint";
			this.ShowInTaskbar = false;
			this.Text = "FrmShortcutsHint";
			this.MouseDown += new System.Windows.Forms.MouseEventHandler(this.FrmShortcutsHint_MouseDown);
			this.MouseUp += new System.Windows.Forms.MouseEventHandler(this.FrmShortcutsHint_MouseUp);
			this.Paint += new System.Windows.Forms.PaintEventHandler(this.FrmShortcutsHint_Paint);
			this.MouseMove += new System.Windows.Forms.MouseEventHandler(this.FrmShortcutsHint_MouseMove);
			this.ResumeLayout(false);

		}

		#endregion

		/// <summary>
		/// Disables the timer first, updates the hover flags and then re-enables the timer only
		/// when some button is hovered. Hide and help flags are refreshed only while those buttons
		/// are shown, otherwise they keep their last value (false by default). When several bounds
		/// match, close wins over hide and hide over help.
		/// </summary>
		void CheckMousePosition(int xPos, int yPos) {
			this._CheckToolTipTimer.Enabled = false;
			if (SolriNex.Hints == null)
				return;
			this.MouseInCloseButton = this.btnClose.Bounds.Contains(xPos, yPos);
			if (ShowHideButton)
				this.MouseInHideButton = this.btnHide.Bounds.Contains(xPos, yPos);
			if (this._ShowHelpButton)
				this.MouseInHelpButton = this.btnHelp.Bounds.Contains(xPos, yPos);
			if (this.MouseInCloseButton)
				SolriNex.Hints.SetLastTooltipControlUnderMouse(this, this.btnClose);
			else if (this.MouseInHideButton)
				SolriNex.Hints.SetLastTooltipControlUnderMouse(this, this.btnHide);
			else if (this.MouseInHelpButton)
				SolriNex.Hints.SetLastTooltipControlUnderMouse(this, this.btnHelp);
			else {
				// No button under the mouse clears the Hints tooltip target and leaves the timer
				// off until the next MouseMove over a button.
				SolriNex.Hints.SetLastTooltipControlUnderMouse(null, null);
				return;
			}
			this._CheckToolTipTimer.Enabled = true;
		}
		/// <summary>
		/// Runs the ShowUserGuide command with the page name.
		/// </summary>
		void ShowHelp(string userGuidePage) {
			// An empty or null page, or an uninitialised SolriNex, does nothing.
			if (userGuidePage != null && userGuidePage != "" && SolriNex.Initialized)
				SolriNex.Command.Execute(STR_ShowUserGuide, userGuidePage);
		}

		/// <summary>
		/// Falls back to "-" so that measuring, drawing and tooltip formatting never receive a null
		/// or empty title.
		/// </summary>
		string ShortcutsHintTitle {
			get {
				if (this._ShortcutsHint == null || this._ShortcutsHint.Title == null || this._ShortcutsHint.Title.Length <= 0)
					return "-";
				return this._ShortcutsHint.Title;
			}
		}

		/// <summary>
		/// Measures on the Graphics of a throwaway 10x10 bitmap, so no window handle is needed. For
		/// example, a title measuring 80x16 gives _TitleTextWidth 78, _TitleTextHeight 13 and
		/// _TitleHeight 5 + 13 + 2 = 20.
		/// </summary>
		void CalculateCoordinates() {
			System.Drawing.Image BlankImage = new Bitmap(10, 10);
			using (System.Drawing.Graphics gr = System.Drawing.Graphics.FromImage(BlankImage)) {
				System.Drawing.SizeF SizeF = SolriNex.Graphics.MeasureString(gr, ShortcutsHintTitle, this.TitleFont);
				_TitleTextWidth = (int)SizeF.Width - INT_TitleWidthSubtract;
				_TitleTextHeight = (int)SizeF.Height - INT_TitleHeightSubtract;

				// The legend height is measured on both captions joined into one string, which
				// gives a single line height shared by both legend cells.
				_LegendTextHeight = (int)SolriNex.Graphics.MeasureString(gr, this._Behavior + this._Key, this.LegendFont).Height;
				_LegendKeyTextWidth = (int)SolriNex.Graphics.MeasureString(gr, this._Key, this.LegendFont).Width;
				_LegendBehaviorTextWidth = (int)SolriNex.Graphics.MeasureString(gr, this._Behavior, this.LegendFont).Width;

				_TitleHeight = _TitleTopMargin + _TitleTextHeight + _TitleBottomMargin;
			}
			// The bitmap is released only after the using block has disposed the Graphics drawn
			// from it.
			BlankImage.Dispose();
		}
		/// <summary>
		/// Returns true only when a CalcRowSize handler marks the args Handled. The row then takes
		/// the handler's width and height, its height is added to the running total, and the caller
		/// skips icon sizing and the column maxima for that row.
		/// </summary>
		bool HandleCalcRowSizeEvent(System.Drawing.Graphics graphics, ShortcutsHintRow shortcutsHintRow, ref int totalRowHeight) {
			bool result = false;
			if (this._ShortcutsHint == null || !this._ShortcutsHint.HasCalcRowSizeHandlers || shortcutsHintRow == null)
				return result;
			CalcRowSizeEventArgs args = new CalcRowSizeEventArgs(shortcutsHintRow, graphics);
			this._ShortcutsHint.OnCalcRowSize(args);
			if (args.Handled) {
				result = true;
				shortcutsHintRow.SetDefaultSize(args.RowWidth, args.RowHeight);
				totalRowHeight += shortcutsHintRow.Height;
			}
			return result;
		}
		/// <summary>
		/// Only rows whose Icon is None are offered to CalcIconSize handlers; rows with a built-in
		/// icon return false here. A handled size raises maxIconWidth when it is wider.
		/// </summary>
		bool HandleCalcIconSizeEvent(System.Drawing.Graphics graphics, ShortcutsHintRow shortcutsHintRow, ref int maxIconWidth) {
			bool result = false;
			if (this._ShortcutsHint == null || !this._ShortcutsHint.HasCalcIconSizeHandlers)
				return result;
			if (shortcutsHintRow == null || shortcutsHintRow.Icon != BehaviorIcon.None)
				return result;
			CalcIconSizeEventArgs args = new CalcIconSizeEventArgs(shortcutsHintRow, graphics);
			this._ShortcutsHint.OnCalcIconSize(args);
			if (args.Handled) {
				result = true;
				shortcutsHintRow.SetIconSize(args.IconWidth, args.IconHeight);
				if (shortcutsHintRow.IconWidth > maxIconWidth)
					maxIconWidth = shortcutsHintRow.IconWidth;
			}

			return result;
		}
		/// <summary>
		/// Recomputes every row metric from zero on each call, so the values never accumulate
		/// across calls. For example, a row with a 15-pixel icon and 60-pixel behavior text counts
		/// as 15 + 60 + 4 = 79, and a row without an icon and 90-pixel text counts as 90. The wider
		/// row sets _MaxBehaviorRowWidth to 90, which becomes 98 after the margins are added.
		/// </summary>
		void CalculateTotalRowSize(System.Drawing.Graphics graphics) {
			bool handled;
			this._TotalRowHeight = 0;
			this._MaxKeyTextWidth = 0;
			this._MaxBehaviorTextWidth = 0;
			this._MaxIconWidth = 0;
			this._MaxBehaviorRowWidth = 0;
			// Invisible rows are skipped here and in DrawShortcuts alike, so the measured height
			// matches the painted rows.
			foreach (ShortcutsHintRow shortcutsHintRow in this._ShortcutsHint.Shortcuts) {
				if (!shortcutsHintRow.Visible)
					continue;
				handled = HandleCalcRowSizeEvent(graphics, shortcutsHintRow, ref _TotalRowHeight);
				if (!handled) {
					HandleCalcIconSizeEvent(graphics, shortcutsHintRow, ref _MaxIconWidth);

					shortcutsHintRow.CalculateSize(graphics, KeyFont, BehaviorFont, BehaviorEseldavoFont);
					this._TotalRowHeight += shortcutsHintRow.Height;
					if (shortcutsHintRow.KeyWidth > this._MaxKeyTextWidth)
						this._MaxKeyTextWidth = shortcutsHintRow.KeyWidth;
					if (shortcutsHintRow.BehaviorWidth > this._MaxBehaviorTextWidth)
						this._MaxBehaviorTextWidth = shortcutsHintRow.BehaviorWidth;
					if (shortcutsHintRow.IconWidth > this._MaxIconWidth)
						this._MaxIconWidth = shortcutsHintRow.IconWidth;
					if (shortcutsHintRow.IconWidth > 0) { // With icons we need two paddings
						if (shortcutsHintRow.IconWidth + shortcutsHintRow.BehaviorWidth + 2 * INT_IconMargin > this._MaxBehaviorRowWidth)
							this._MaxBehaviorRowWidth = shortcutsHintRow.IconWidth + shortcutsHintRow.BehaviorWidth + 2 * INT_IconMargin;
					}
					else {
						if (shortcutsHintRow.BehaviorWidth > this._MaxBehaviorRowWidth)
							this._MaxBehaviorRowWidth = shortcutsHintRow.BehaviorWidth;
					}
				}
			}
			// The margins are added once after the loop, so with no visible rows every maximum is
			// 8 rather than 0.
			this._MaxKeyTextWidth += 2 * _TextLeftRightMargin;
			this._MaxBehaviorTextWidth += 2 * _TextLeftRightMargin;
			this._MaxBehaviorRowWidth += 2 * _TextLeftRightMargin;
		}

		/// <summary>
		/// The location is offset by 1 and the size shrunk to _FormWidth - 3 by Height - 1 so the
		/// handler's area matches the background fill in DrawShortcut. This keeps the left border
		/// and the separator line under the row outside it.
		/// </summary>
		void SetDrawRowEventArgs(ShortcutsHintRow shortcutsHintRow, System.Drawing.Graphics graphics, int yPos) {
			this._DrawRowEventArgs.Row = shortcutsHintRow;
			this._DrawRowEventArgs.Gr = graphics;
			this._DrawRowEventArgs.BackgroundBrush = this.DataBackgroundBrush;
			this._DrawRowEventArgs.Location = new Point(1, yPos + 1); // taking pens into account
			this._DrawRowEventArgs.Size = new System.Drawing.Size(this._FormWidth - 3, shortcutsHintRow.Height - 1);
			this._DrawRowEventArgs.Handled = false;
		}

		/// <summary>
		/// Returns false without filling the args when there is no hint or no DrawRow handler,
		/// which sends the row to default drawing.
		/// </summary>
		bool HandleDrawRowEvent(ShortcutsHintRow shortcutsHintRow, System.Drawing.Graphics graphics, int yPos) {
			if (this._ShortcutsHint == null || !this._ShortcutsHint.HasDrawRowHandlers)
				return false;
			this.SetDrawRowEventArgs(shortcutsHintRow, graphics, yPos);
			this._ShortcutsHint.OnDrawRow(this._DrawRowEventArgs);
			return this._DrawRowEventArgs.Handled;
		}

		/// <summary>
		/// The point passed is where a built-in icon would go: one icon margin inside the behavior
		/// column and below the row text top.
		/// </summary>
		bool HandleDrawIconEvent(ShortcutsHintRow shortcutsHintRow, System.Drawing.Graphics graphics, int X, int Y) {
			if (this._ShortcutsHint == null || !this._ShortcutsHint.HasDrawIconHandlers || shortcutsHintRow == null)
				return false;

			System.Drawing.Point point = new System.Drawing.Point(X, Y);
			DrawIconEventArgs args = new DrawIconEventArgs(shortcutsHintRow, graphics, point);
			this._ShortcutsHint.OnDrawIcon(args);
			return args.Handled;
		}

		/// <summary>
		/// Paints one row starting at yPos: it fills the background, then lets a DrawRow handler
		/// take over or draws the key, icon, behavior text and column divider. The separator line
		/// is always drawn under the row, and yPos is advanced by the row height so the next row
		/// starts below it.
		/// </summary>
		void DrawShortcut(ShortcutsHintRow shortcutsHintRow, System.Drawing.Graphics graphics, ref int yPos) {
			graphics.FillRectangle(this.DataBackgroundBrush, 1, yPos + 1, this._FormWidth - 3, shortcutsHintRow.Height - 1);
			bool handled = HandleDrawRowEvent(shortcutsHintRow, graphics, yPos);
			if (!handled) {
				graphics.DrawString(shortcutsHintRow.KeyName, this.KeyFont,
					this.KeyTextBrush, 3,
					yPos + TextTopBottomMargin + INT_KeyLabelYOffset);
				// Behavior content starts one margin past the key column. The text is pushed past
				// the widest icon of all rows so that texts line up. For example, with
				// _MaxKeyTextWidth 48 and _MaxIconWidth 15, the icon goes at x 54 and the text at
				// x 69.
				int behaviorX = this._MaxKeyTextWidth + _TextLeftRightMargin;
				int behaviorTextX = behaviorX + this._MaxIconWidth + INT_IconMargin;
				int behaviorY = yPos + TextTopBottomMargin;
				bool iconDrawn = false;
				if (shortcutsHintRow.Icon != BehaviorIcon.None) {
					// Maps Cancel to image 1 and Commit to image 0 in ilBehaviorIcons.
					int bi = -1;
					if (shortcutsHintRow.Icon == BehaviorIcon.Cancel)
						bi = 1;
					else if (shortcutsHintRow.Icon == BehaviorIcon.Commit)
						bi = 0;
					if (bi >= -1) {
						this.ilBehaviorIcons.Draw(graphics, behaviorX + INT_IconMargin, behaviorY + INT_IconMargin, this.ilBehaviorIcons.ImageSize.Width, this.ilBehaviorIcons.ImageSize.Height, bi);
						iconDrawn = true;
					}
				}
				else {
					// Let userr draw own icon
					iconDrawn = this.HandleDrawIconEvent(shortcutsHintRow, graphics, behaviorX + INT_IconMargin, behaviorY + INT_IconMargin);
				}
				// A row that drew no icon starts its text at the column edge instead of after the
				// icon slot.
				if (!iconDrawn)
					behaviorTextX = behaviorX;

				shortcutsHintRow.PaintBehaviorText(graphics, BehaviorFont, BehaviorEseldavoFont, BehaviorTextBrush, behaviorTextX, behaviorY);
				graphics.DrawLine(VerticalLinePen,
					this._MaxKeyTextWidth,
					yPos,
					this._MaxKeyTextWidth,
					yPos + shortcutsHintRow.Height);
			}//if (!handled)
			yPos += shortcutsHintRow.Height;
			Pen pen;
			// Normal rows get the plain line and GroupSeparator rows the group pen. LastRow, set
			// in OnBeforeShow, and any other style get the inner shadow pen, which forms the
			// bottom edge.
			switch (shortcutsHintRow.RowStyle) {
				case RowStyle.Normal:
					pen = HorizontalLinePen;
					break;
				case RowStyle.GroupSeparator:
					pen = GroupSeparatorPen;
					break;
				default:
					pen = FormInsideLowerRightShadowPen;
					break;
			}
			graphics.DrawLine(pen, 1, yPos, this._FormWidth - 2, yPos);
		}

		void DrawShortcuts(System.Drawing.Graphics gr, ref int yPos) {
			foreach (ShortcutsHintRow shortcutsHintRow in this._ShortcutsHint.Shortcuts) {
				if (!shortcutsHintRow.Visible)
					continue;
				DrawShortcut(shortcutsHintRow, gr, ref yPos);
			}
		}

		/// <summary>
		/// Draws the title tab, which is only as wide as the title text plus margins, not the whole
		/// form. Its top corners are cut by diagonals spanning _TitleTopMargin - 2 pixels, with
		/// outline and highlight lines one pixel apart to give a bevel. Advances yPos by
		/// _TitleHeight.
		/// </summary>
		void DrawTitle(System.Drawing.Graphics gr, ref int yPos) {
			gr.FillRectangle(this.TitleBackgroundBrush, 0, 0, _TitleTextWidth + 2 * _TextLeftRightMargin + 6, this._TitleHeight);
			gr.DrawString(ShortcutsHintTitle, TitleFont, TitleBrush, _TextLeftRightMargin - 1, 2);
			gr.DrawLine(TitleOutlinePen, 0, _TitleTopMargin - 1, 0, _TitleHeight);
			gr.DrawLine(TitleOutlinePen, 0, _TitleTopMargin - 2, _TitleTopMargin - 2, 0);
			gr.DrawLine(TitleOutlinePen, _TitleTopMargin - 1, 0, _TitleTextWidth + 2 * _TextLeftRightMargin - 1, 0);
			gr.DrawLine(TitleOutlinePen, _TitleTextWidth + 2 * _TextLeftRightMargin, 0, _TitleTextWidth + 2 * _TextLeftRightMargin + _TitleTopMargin - 2, _TitleTopMargin - 2);
			gr.DrawLine(TitleOutlinePen, _TitleTextWidth + 2 * _TextLeftRightMargin + _TitleTopMargin - 2, _TitleTopMargin - 1, _TitleTextWidth + 2 * _TextLeftRightMargin + _TitleTopMargin - 2, _TitleHeight);

			gr.DrawLine(TitleHighlightPen, 1, _TitleTopMargin - 1, 1, _TitleHeight);
			gr.DrawLine(TitleHighlightPen, 1, _TitleTopMargin - 1, _TitleTopMargin - 1, 1);
			gr.DrawLine(TitleDiagonalHighlightPen, 1, _TitleTopMargin - 2, _TitleTopMargin - 2, 1);
			gr.DrawLine(TitleHighlightPen, _TitleTopMargin - 1, 1, _TitleTextWidth + 2 * _TextLeftRightMargin - 1, 1);
			gr.DrawLine(TitleHighlightPen, _TitleTextWidth + 2 * _TextLeftRightMargin - 1, 1, _TitleTextWidth + 2 * _TextLeftRightMargin + _TitleTopMargin - 3, _TitleTopMargin - 1);
			gr.DrawLine(TitleDiagonalHighlightPen, _TitleTextWidth + 2 * _TextLeftRightMargin, 1, _TitleTextWidth + 2 * _TextLeftRightMargin + _TitleTopMargin - 3, _TitleTopMargin - 2);
			gr.DrawLine(TitleHighlightPen, _TitleTextWidth + 2 * _TextLeftRightMargin + _TitleTopMargin - 3, _TitleTopMargin - 1, _TitleTextWidth + 2 * _TextLeftRightMargin + _TitleTopMargin - 3, _TitleHeight);
			yPos += _TitleHeight;
		}

		/// <summary>
		/// Draws the legend strip just below the title as two cells split at _MaxKeyTextWidth, with
		/// highlight and shadow lines for a raised look. The positions come from _TitleHeight and
		/// _LegendHeight, not from yPos, which is only advanced at the end.
		/// </summary>
		void DrawLegend(System.Drawing.Graphics gr, ref int yPos) {
			// Key
			System.Drawing.Rectangle rectKeyDataBackground = new System.Drawing.Rectangle(
				1,
				this._TitleHeight + 1,
				this._MaxKeyTextWidth - 2,
				this._LegendHeight);
			gr.FillRectangle(LegendBackgroundBrush, rectKeyDataBackground);

			// Behavior
			System.Drawing.Rectangle rectBehaviorDataBackground = new System.Drawing.Rectangle(
				this._MaxKeyTextWidth + 1,
				this._TitleHeight + 1,
				this._FormWidth - this._MaxKeyTextWidth - 3,
				this._LegendHeight);
			gr.FillRectangle(LegendBackgroundBrush, rectBehaviorDataBackground);

			gr.DrawLine(FormTopLinePen,
				1,
				this._TitleHeight,
				this._FormWidth - 4,
				this._TitleHeight);

			gr.DrawLine(FormOutlinePen,
				0,
				this._TitleHeight,
				0,
				this._FormHeight);
			gr.DrawLine(FormOutlinePen,
				this._FormWidth - 3,
				this._TitleHeight + 1,
				this._FormWidth - 2,
				this._TitleHeight + 2);

			gr.DrawLine(this.KeyVerticalHighlightPen,
				1,
				this._TitleHeight + 1,
				1,
				this._TitleHeight + this._LegendHeight - 1);
			gr.DrawLine(this.KeyVerticalShadowPen,
				this._MaxKeyTextWidth - 1,
				this._TitleHeight + 1,
				this._MaxKeyTextWidth - 1,
				this._TitleHeight + this._LegendHeight);
			gr.DrawLine(this.BehaviorVerticalHighlightPen,
				this._MaxKeyTextWidth,
				this._TitleHeight + 1,
				this._MaxKeyTextWidth,
				this._TitleHeight + this._LegendHeight);

			gr.DrawLine(LegendHorizontalShadowPen,
				this._FormWidth - 2,
				this._TitleHeight + 3,
				this._FormWidth - 2,
				this._TitleHeight + this._LegendHeight);
			gr.DrawLine(LegendHorizontalHighlightPen,
				2,
				this._TitleHeight + 1,
				this._MaxKeyTextWidth - 2,
				this._TitleHeight + 1);
			gr.DrawLine(LegendHorizontalHighlightPen,
				this._MaxKeyTextWidth + 1,
				this._TitleHeight + 1,
				this._FormWidth - 4,
				this._TitleHeight + 1);
			gr.DrawLine(LegendHorizontalShadowPen,
				2,
				this._TitleHeight + this._LegendHeight,
				this._FormWidth - 2,
				this._TitleHeight + this._LegendHeight);

			// The captions sit at x 3 and at the key column plus one margin plus 1, close to where
			// DrawShortcut places row keys and behaviors.
			gr.DrawString(this._Key, this.LegendFont,
				this.LegendTextBrush, 3,
				this._TitleHeight + 2);
			gr.DrawString(this._Behavior, this.LegendFont,
				this.LegendTextBrush, this._MaxKeyTextWidth + _TextLeftRightMargin + 1,
				this._TitleHeight + 2);
			yPos += this._LegendHeight;
		}

		/// <summary>
		/// Right-aligns the close button _ButtonRightMargin from the form edge and _ButtonTopMargin
		/// below the title. Hide and help are then placed leftwards, with buttonWidth holding the
		/// running distance from close's X. For example, with 12-pixel buttons, hide goes at closeX
		/// - 14 and help at closeX - 28, or at closeX - 14 when hide is off. Only the up images are
		/// drawn here.
		/// </summary>
		void DrawButtons(System.Drawing.Graphics gr, int yPos) {
			int buttonWidth = this.btnClose.Width;
			int X = this._FormWidth - buttonWidth - _ButtonRightMargin;
			this.btnClose.Location = new Point(X, this._TitleHeight + _ButtonTopMargin);

			int w, h;
			Size size = this.ilImages.ImageSize;
			w = size.Width;
			h = this.ilImages.ImageSize.Height;
			this.ilImages.Draw(gr, this.btnClose.Location.X, this.btnClose.Location.Y, w, h, INT_CloseButtonUp);
			if (ShowHideButton) {
				buttonWidth += INT_InterButtonSpacing;
				X = this.btnClose.Location.X - buttonWidth;
				this.btnHide.Location = new Point(X, this.btnClose.Location.Y);

				buttonWidth += this.btnHide.Width;
				this.ilImages.Draw(gr, this.btnHide.Location.X, this.btnHide.Location.Y, w, h, INT_HideButtonUp);
			}
			if (_ShowHelpButton) {
				buttonWidth += INT_InterButtonSpacing;
				X = this.btnClose.Location.X - buttonWidth;
				this.btnHelp.Location = new Point(X, this.btnClose.Location.Y);

				this.ilImages.Draw(gr, this.btnHelp.Location.X, this.btnHelp.Location.Y, w, h, INT_HelpButtonUp);
			}
		}

		/// <summary>
		/// Every row, visible or not, receives the current UndefinedText and OrText before
		/// rebuilding its key name, so changed texts take effect on the next show.
		/// </summary>
		void UpdateKeyNames() {
			foreach (ShortcutsHintRow shortcutsHintRow in this._ShortcutsHint.Shortcuts) {
				shortcutsHintRow.UndefinedText = UndefinedText;
				shortcutsHintRow.OrText = OrText;
				shortcutsHintRow.UpdateKeyName();
			}
		}

		/// <summary>
		/// Clears the Hints reference to this form before the base close, so Hints no longer holds
		/// a closed form.
		/// </summary>
		protected override void CloseForm() {
			if (SolriNex.Hints != null)
				SolriNex.Hints._FrmShortcutsHint = null;
			base.CloseForm();
		}
		
		/// <summary>
		/// The order matters. The title and legend advance yPos to _TitleHeight + _LegendHeight,
		/// where rows begin. The right outline and inner shadow are drawn before the rows, and the
		/// bottom outline after them. Buttons are drawn last so they sit above the legend fill.
		/// </summary>
		protected override void DrawContent(Graphics gr) {
			int yPos = 0;
			DrawTitle(gr, ref yPos);
			DrawLegend(gr, ref yPos);
			
			gr.DrawLine(FormOutlinePen,
				this._FormWidth - 1,
				this._TitleHeight,
				this._FormWidth - 1,
				this._FormHeight);
			gr.DrawLine(FormInsideLowerRightShadowPen,
				this._FormWidth - 2,
				yPos + 1,
				this._FormWidth - 2,
				this._FormHeight - 1);

			DrawShortcuts(gr, ref yPos);

			gr.DrawLine(FormOutlinePen,
				0,
				this._FormHeight - 1,
				this._FormWidth,
				this._FormHeight - 1);

			DrawButtons(gr, yPos);
		}
		/// <summary>
		/// Returns the completion pane's screen rectangle from GetWindowRect, or Rectangle.Empty
		/// when there is no pane handle or the call fails.
		/// </summary>
		static Rectangle GetIntellisenceRect() {
			var hWindow = SolriNex.Windows.CompletorPaneHandle;
			if (hWindow.IsEmpty)
				return Rectangle.Empty;

#pragma warning disable DX0004 // Do not use Rectangle field
			var rect = new DevExpress.SolriNex.Win32.RECT();
#pragma warning restore DX0004 // Do not use Rectangle field
			if (DevExpress.SolriNex.Win32.NativeMethods.GetWindowRect(hWindow, ref rect))
				return rect.ToRectangle();

			return Rectangle.Empty;
		}

		/// <summary>
		/// A missing pane counts as no overlap.
		/// </summary>
		bool IntersentsWithIntellisence() {
			var intellisenceRect = GetIntellisenceRect();
			if (intellisenceRect.IsEmpty)
				return false;

			return intellisenceRect.IntersectsWith(Bounds);
		}

		/// <summary>
		/// Calls Show again when the completion pane opens over the form's current bounds.
		/// </summary>
		void EventNexus_IntellisenseActivated() {
			if(IntersentsWithIntellisence())
				Show();
		}

		/// <summary>
		/// Asks CalculateLocation for a point with the completion pane checked, shifts it by the
		/// form height up when inverted or down otherwise, and records the direction in
		/// InvertSlide.
		/// </summary>
		protected override Point GetLocation() {
			bool invert;
			Point location = CalculateLocation(Bounds, true, out invert);

			Point newPosition = Point.Empty;
			if (invert) {
				newPosition = new Point(location.X, location.Y - Height);
			} else {
				newPosition = new Point(location.X, location.Y + Height);
			}
			this.InvertSlide = invert;
			return newPosition;
		}

		/// <summary>
		/// This overload is the same calculation without moving the form clear of the completion
		/// pane.
		/// </summary>
		internal static Point CalculateLocation(Rectangle bounds, out bool invertSlide) {
			return CalculateLocation(bounds, false, out invertSlide);
		}

		/// <summary>
		/// Returns a top-left screen point for a form of bounds' size. Without an active text view
		/// it uses the bottom-right of the active window, or of the primary screen's working area.
		/// Otherwise it picks an anchor for the form's bottom-right corner near the view and
		/// subtracts the form size at the end.
		/// </summary>
		internal static Point CalculateLocation(Rectangle bounds, bool checkIntellisense, out bool invertSlide) {
			TextView view = SolriNex.TextViews.Active;
			invertSlide = false;
			int height = bounds.Height;
			int width = bounds.Width;
			if (view == null) {
				Window window = SolriNex.Windows.Active;
				if (window != null)
					return new Point(window.Left + window.Width - width, window.Top + window.Height - height);
				else
					return new Point(Screen.PrimaryScreen.WorkingArea.Right - width, Screen.PrimaryScreen.WorkingArea.Bottom - height);
			}

			Rectangle viewRect = view.Bounds;
			Point caretPoint = view.GetPoint(view.Caret.Line, view.Caret.Offset);

			// By default, we'll position the form under the lower-right corner of the active Text View.
			Point location = new Point(0, 0);

			// If caretPoint.Y is + LineHeight at farthest point down, that's the farthest it can go.
			if (caretPoint.Y + view.LineHeight > viewRect.Bottom - height) {
				Point lowerRight = new Point(viewRect.Right, viewRect.Bottom);
				int lowerRightScreenX = view.ToScreenPoint(lowerRight).X;
				Point caretScreenPoint = view.ToScreenPoint(caretPoint);
				Screen screen = SolriNex.Graphics.GetScreenAt(caretScreenPoint);
				// When the screen has room right of the view, the anchor moves one form width to
				// the right of the view's bottom-right, so the form sits just outside the view.
				if (screen != null && lowerRightScreenX < screen.Bounds.Right - width) {
					// We'll move the shortcutshint over to the right of view bottom:
					location = new Point(viewRect.Right + width, viewRect.Bottom);
					location = view.ToScreenPoint(location);
				} else {
					bool move = true;
					if (screen != null) {
						// Next choice: the screen's bottom-right corner, used when the caret line
						// stays above a form placed there.
						if (caretScreenPoint.Y + view.LineHeight < screen.Bounds.Bottom - height) {
							Rectangle screenBounds = screen.Bounds;
							location = new Point(screenBounds.Right, screen.Bounds.Bottom);
							move = false;
						}
					}
					if (move) {
						// When there is room above the caret inside the view, the anchor goes to
						// the view's top-right plus one form height, so the form covers the view's
						// top edge and slides inverted.
						if (caretPoint.Y > viewRect.Top + height) {
							location = new Point(viewRect.Right, viewRect.Top + height);
							location = view.ToScreenPoint(location);
							invertSlide = true;
						} else if (caretScreenPoint.Y > screen.Bounds.Top + height) {
							Rectangle screenBounds = screen.Bounds;
							location = new Point(screenBounds.Right, screen.Bounds.Top + height);
							invertSlide = true;
						} else {
							var screenBounds = screen.Bounds;
							location = new Point(screenBounds.Right, screen.Bounds.Bottom);
						}
					}
				}
			} else {
				location = new Point(viewRect.Right, viewRect.Bottom);
				location = view.ToScreenPoint(location);
			}

			// Converts the bottom-right anchor into the form's top-left.
			Point formPoint = new Point(location.X - width, location.Y - height);

			// Shortcutshint should never overlap with dtintellisence
			var intellisenceRect = GetIntellisenceRect();
			// Only X changes: the form is pushed to the pane's right edge when the pane extends
			// right of the form's left and its bottom is below formPoint.Y - height.
			if (checkIntellisense && !intellisenceRect.IsEmpty
				&& intellisenceRect.Right>formPoint.X 
				&& intellisenceRect.Bottom > formPoint.Y - height)
				formPoint.X = intellisenceRect.Right;

			return formPoint;
		}

		/// <summary>
		/// Measures the rows and then sizes each column as the wider of its legend need and its row
		/// need. For example, a 20-pixel key caption gives 28 against a row maximum of 48, so 48. A
		/// 50-pixel behavior caption with close and hide gives 8 + 50 + 12 + 14 + 4 = 88 against
		/// 87, so 88. The width is then 48 + 88 + 6 = 142. The legend widths and _TitleHeight come
		/// from CalculateCoordinates.
		/// </summary>
		protected override Size GetSize() {
			Image BlankImage = new Bitmap(10, 10);
			using (Graphics gr = System.Drawing.Graphics.FromImage(BlankImage)) {
				CalculateTotalRowSize(gr);

				int keyAreaWidth = 2 * _TextLeftRightMargin + this._LegendKeyTextWidth;
				keyAreaWidth = Math.Max(keyAreaWidth, this._MaxKeyTextWidth);
				int interButtonSpacing = 0;
				if (ShowHideButton)
					interButtonSpacing = this.btnHide.Width + INT_InterButtonSpacing;

				int helpButtonSpacing = 0;
				if (this._ShowHelpButton)
					helpButtonSpacing = this.btnHelp.Width + INT_InterButtonSpacing;
				int behaviorWidth = 2 * _TextLeftRightMargin + this._LegendBehaviorTextWidth + this.btnClose.Width + interButtonSpacing + helpButtonSpacing + 4;
				int behaviorAreaWidth = Math.Max(behaviorWidth, this._MaxBehaviorRowWidth);
				this._FormWidth = keyAreaWidth + behaviorAreaWidth + 6;
				// The legend height is its margins plus the measured caption height, for example 2
				// + 13 + 2 = 17.
				this._LegendHeight = _LegendTopMargin + _LegendTextHeight + _LegendBottomMargin;
				this._FormHeight = _TitleHeight + this._LegendHeight + this._TotalRowHeight + 2;
			}
			BlankImage.Dispose();
			return new System.Drawing.Size(this._FormWidth, this._FormHeight);
		}
		/// <summary>
		/// Refreshes key names, marks the final row with the LastRow style so it gets the closing
		/// bottom line, and measures the title and legend that GetSize and the drawing methods
		/// read. An empty list (Last returning null) skips the marking.
		/// </summary>
		protected override void OnBeforeShow() {
			base.OnBeforeShow();
			UpdateKeyNames();
			ShortcutsHintRow lastShortcutsHintRow = (ShortcutsHintRow)this._ShortcutsHint.Shortcuts.Last;
			if (lastShortcutsHintRow != null)
				lastShortcutsHintRow.RowStyle = RowStyle.LastRow;
			CalculateCoordinates();
		}

		/// <summary>
		/// Yields strips from the full body below the title down to ever narrower pieces of the
		/// title tab. With _TitleTopMargin 5 the top strips are 2 or 1 pixels high, following the
		/// tab's cut corners. GetSlideUpRectangles yields the same list in reverse.
		/// </summary>
		protected override IEnumerable<Rectangle> GetSlideDownRectangles() {
			yield return new Rectangle(0, 0, this.Width, this.Height - this._TitleHeight - (_TitleTopMargin - 1));
			yield return new Rectangle(0, 0, this.Width - 1, _TitleTopMargin - 3);
			yield return new Rectangle(0, 0, this.Width - 2, _TitleTopMargin - 4);
			yield return new Rectangle(0, 0, this.Width - 4, _TitleTopMargin - 4);
			yield return new Rectangle(0, 0, _TitleTextWidth + 2 * _TextLeftRightMargin + 4, this._TitleHeight - 4);
			yield return new Rectangle(1, 0, _TitleTextWidth + 2 * _TextLeftRightMargin + 2, _TitleTopMargin - 3);
			yield return new Rectangle(2, 0, _TitleTextWidth + 2 * _TextLeftRightMargin, _TitleTopMargin - 4);
			yield return new Rectangle(4, 0, _TitleTextWidth + _TextLeftRightMargin, _TitleTopMargin - 4);
		}

		protected override IEnumerable<Rectangle> GetSlideUpRectangles() {
			yield return new Rectangle(4, 0, _TitleTextWidth + _TextLeftRightMargin, _TitleTopMargin - 4);
			yield return new Rectangle(2, 0, _TitleTextWidth + 2 * _TextLeftRightMargin, _TitleTopMargin - 4);
			yield return new Rectangle(1, 0, _TitleTextWidth + 2 * _TextLeftRightMargin + 2, _TitleTopMargin - 3);
			yield return new Rectangle(0, 0, _TitleTextWidth + 2 * _TextLeftRightMargin + 4, this._TitleHeight - 4);
			yield return new Rectangle(0, 0, this.Width - 4, _TitleTopMargin - 4);
			yield return new Rectangle(0, 0, this.Width - 2, _TitleTopMargin - 4);
			yield return new Rectangle(0, 0, this.Width - 1, _TitleTopMargin - 3);
			yield return new Rectangle(0, 0, this.Width, this.Height - this._TitleHeight - (_TitleTopMargin - 1));
		}
		/// <summary>
		/// Only the three buttons get a tooltip, and any other control returns without showing one.
		/// The close text depends on DesignTime and names the title, because closing also
		/// suppresses future hints for it.
		/// </summary>
		public void ShowToolTip(System.Windows.Forms.Control controlToHint) {
			string tip = string.Empty;
			Point toolTipPosition = Cursor.Position;
			if (controlToHint == this.btnClose) {
				if (this.DesignTime)
					tip = "Close this design-time preview of the shortcut list";
				else
					tip = string.Format("Close this shortcut list\r\n(and suppress future shortcut hinting for {0})", this.ShortcutsHintTitle);
			}
			else if (controlToHint == this.btnHelp) {
				tip = string.Format("Show help for {0}", this.ShortcutsHintTitle);
			}
			else if (controlToHint == this.btnHide)
				tip = "Hide this shortcut list";
			else return;
			// Places the tooltip below the cursor: the cursor height, minus 11, plus 3 pixels.
			toolTipPosition.Y += this.Cursor.Size.Height - INT_CursorHeightAdjust + INT_CursorHintVerticalSpacing;
			SolriNex.Hints.ShowTooltip(toolTipPosition.X, toolTipPosition.Y, tip);
		}

		#region Mouse Tracking

		/// <summary>
		/// Setters repaint only on a real change. The press setter always invalidates close, while
		/// the hover setter invalidates only while pressed, because the down image needs both
		/// states.
		/// </summary>
		bool MouseDownInCloseButton {
			get { return this._MouseDownInCloseButton; }
			set {
				if (this._MouseDownInCloseButton == value) return;
				this._MouseDownInCloseButton = value;
				this.Invalidate(this.btnClose.Bounds);
			}
		}
		bool MouseInCloseButton {
			get { return this._MouseInCloseButton; }
			set {
				if (this._MouseInCloseButton == value) return;

				this._MouseInCloseButton = value;
				if (this.MouseDownInCloseButton) {
					this.Invalidate(this.btnClose.Bounds);
				}
			}
		}

		/// <summary>
		/// Hide and help repaint only while that button is shown, so hidden buttons never trigger
		/// invalidation.
		/// </summary>
		bool MouseDownInHideButton {
			get { return this._MouseDownInHideButton; }
			set {
				if (this._MouseDownInHideButton == value) return;
				this._MouseDownInHideButton = value;
				if (ShowHideButton)
					this.Invalidate(this.btnHide.Bounds);
			}
		}
		bool MouseInHideButton {
			get { return this._MouseInHideButton; }
			set {
				if (this._MouseInHideButton == value) return;

				this._MouseInHideButton = value;
				if (ShowHideButton && this.MouseDownInHideButton) {
					this.Invalidate(this.btnHide.Bounds);
				}
			}
		}

		bool MouseDownInHelpButton {
			get { return _MouseDownInHelpButton; }
			set {
				if (_MouseDownInHelpButton == value) return;
				_MouseDownInHelpButton = value;
				if (_ShowHelpButton)
					this.Invalidate(this.btnHelp.Bounds);
			}
		}

		bool MouseInHelpButton {
			get { return _MouseInHelpButton; }
			set {
				if (_MouseInHelpButton == value) return;
				_MouseInHelpButton = value;
				if (_ShowHelpButton && this.MouseDownInHelpButton) {
					this.Invalidate(this.btnHelp.Bounds);
				}
			}
		}

		#endregion

		/// <summary>
		/// In design time, closing and hiding skip the Hints calls and the close tooltip changes
		/// wording.
		/// </summary>
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public bool DesignTime {
			get { return _DesignTime; }
			set {
				if (this._DesignTime == value) return;
				this._DesignTime = value;
			}
		}

		/// <summary>
		/// Setting the same instance again changes nothing. A new hint shows the help button only
		/// when its UserGuidePage is neither empty nor null.
		/// </summary>
		public override ShortcutsHint ShortcutsHint {
			get { return this._ShortcutsHint; }
			set {
				if (this._ShortcutsHint == value) return;
				this._ShortcutsHint = value;
				this._ShowHelpButton = this._ShortcutsHint.UserGuidePage != "" && this._ShortcutsHint.UserGuidePage != null;
			}
		}

		public string Key {
			get { return this._Key; }
			set {
				this._Key = value;
			}
		}

		public string Behavior {
			get { return this._Behavior; }
			set {
				this._Behavior = value;
			}
		}

		[System.ComponentModel.DesignerSerializationVisibility(
		 System.ComponentModel.DesignerSerializationVisibility.Hidden),
		System.ComponentModel.Browsable(false)]
		public string UndefinedText {
			get { return this._Undefined; }
			set {
				this._Undefined = value;
			}
		}
		[System.ComponentModel.DesignerSerializationVisibility(
			System.ComponentModel.DesignerSerializationVisibility.Hidden),
		System.ComponentModel.Browsable(false)]
		public string OrText {
			get { return this._Or; }
			set {
				this._Or = value;
			}
		}
		/// <summary>
		/// Stores the speed on the current hint rather than on the form, so a hint must be assigned
		/// first.
		/// </summary>
		public override AnimationSpeed AnimationSpeed {
			get {
				return this._ShortcutsHint.AnimationSpeed;
			}
			set {
				this._ShortcutsHint.AnimationSpeed = value;
			}
		}

		#endregion

		#region Buttons

		/// <summary>
		/// The pressed flags copy the hover flags, so a press counts only when it starts over a
		/// button. The offset is saved for dragging.
		/// </summary>
		private void FrmShortcutsHint_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e) {
			this.MouseDownInCloseButton = _MouseInCloseButton;
			this.MouseDownInHideButton = _MouseInHideButton;
			this.MouseDownInHelpButton = _MouseInHelpButton;
			_MouseOffet = new Point(-e.X, -e.Y);
		}

		/// <summary>
		/// Hover is updated on every move. The form is dragged only while the left button is held
		/// and the press did not start on one of the buttons.
		/// </summary>
		private void FrmShortcutsHint_MouseMove(object sender, System.Windows.Forms.MouseEventArgs e) {
			CheckMousePosition(e.X, e.Y);

			// If mouse button is pressed
			// and we're not actually hiding or closing the form
			// then, move it to new position
			if (e.Button != System.Windows.Forms.MouseButtons.Left
				|| MouseDownInCloseButton
				|| MouseDownInHideButton
				|| MouseDownInHelpButton)
				return;
			Point location = Control.MousePosition;
			location.Offset(_MouseOffet.X, _MouseOffet.Y);
			this.Location = location;
		}

		/// <summary>
		/// Clears the pressed state, then acts on the button under the release point. Close
		/// suppresses future appearances and closes, hide records the hint as hidden and slides
		/// down, and help opens the user guide page.
		/// </summary>
		private void FrmShortcutsHint_MouseUp(object sender, System.Windows.Forms.MouseEventArgs e) {
			MouseDownInCloseButton = false;
			MouseDownInHideButton = false;
			MouseDownInHelpButton = false;

			Rectangle rect = this.btnClose.Bounds;
			if (rect.Contains(e.X, e.Y)) {
				if (!this.DesignTime && SolriNex.Hints != null)
					SolriNex.Hints.SuppressFutureShortcutsHintAppearances(this.ShortcutsHint);
				CloseForm();
				return;
			}
			else if (ShowHideButton) {
				rect = this.btnHide.Bounds;
				if (rect.Contains(e.X, e.Y)) {
					if (!this.DesignTime && SolriNex.Hints != null)
						SolriNex.Hints.SetHiddenShortcutsHint(this.ShortcutsHint);
					SlideDownHide(true);
					return;
				}
			}
			if (_ShowHelpButton) {
				if (this.btnHelp.Bounds.Contains(e.X, e.Y))
					ShowHelp(_ShortcutsHint.UserGuidePage);
			}
		}
		#endregion

		#region Painting
		/// <summary>
		/// Repaints each shown button image, switching to the down index only while it is both
		/// pressed and hovered.
		/// </summary>
		private void FrmShortcutsHint_Paint(object sender, System.Windows.Forms.PaintEventArgs e) {
			int imageIndex = INT_CloseButtonUp;
			if (this.MouseDownInCloseButton && this.MouseInCloseButton) {
				imageIndex = INT_CloseButtonDown;
			}
			this.ilImages.Draw(e.Graphics, this.btnClose.Location.X, this.btnClose.Location.Y, this.ilImages.ImageSize.Width, this.ilImages.ImageSize.Height, imageIndex);

			if (ShowHideButton) {
				imageIndex = INT_HideButtonUp;
				if (this.MouseDownInHideButton && this.MouseInHideButton) {
					imageIndex = INT_HideButtonDown;
				}
				this.ilImages.Draw(e.Graphics, this.btnHide.Location.X, this.btnHide.Location.Y, this.ilImages.ImageSize.Width, this.ilImages.ImageSize.Height, imageIndex);
			}
			if (_ShowHelpButton) {
				imageIndex = INT_HelpButtonUp;
				if (this.MouseDownInHelpButton && this.MouseInHelpButton) {
					imageIndex = INT_HelpButtonDown;
				}
				this.ilImages.Draw(e.Graphics, this.btnHelp.Location.X, this.btnHelp.Location.Y, this.ilImages.ImageSize.Width, this.ilImages.ImageSize.Height, imageIndex);
			}
		}
		#endregion
		
		/// <summary>
		/// Converts the screen cursor to form coordinates by subtracting Location; with
		/// FormBorderStyle None the client origin is the window origin.
		/// </summary>
		private void CheckToolTipTimer_Tick(object sender, System.EventArgs e) {
			int x, y;
			Point mousePoint = Cursor.Position;
			x = mousePoint.X - Location.X;
			mousePoint = Cursor.Position;
			y = mousePoint.Y - Location.Y;
			CheckMousePosition(x, y);
		}
		/// <summary>
		/// Clears topmost without moving, resizing or activating the form, so it no longer stays
		/// above other applications' windows.
		/// </summary>
		void EventNexus_VisualStudioDeactivated() {
			DevExpress.SolriNex.Win32.NativeMethods.SetWindowPos(this, DevExpress.SolriNex.Win32.Constants.HWND_NOTOPMOST, 0, 0, 0, 0,
				DevExpress.SolriNex.Win32.WindowPosFlags.SWP_NOMOVE |
				DevExpress.SolriNex.Win32.WindowPosFlags.SWP_NOACTIVATE |
				DevExpress.SolriNex.Win32.WindowPosFlags.SWP_SHOWWINDOW |
				DevExpress.SolriNex.Win32.WindowPosFlags.SWP_NOSIZE);
		}
		/// <summary>
		/// Shows the form again at its current location when the IDE becomes active.
		/// </summary>
		void EventNexus_VisualStudioActivated() {
			ShowWindow(this, this.Location);
		}
	}
}
