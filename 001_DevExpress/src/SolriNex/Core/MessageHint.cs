/*
 * A hint window with a title strip, a close button, a body text and an optional link, built on
 * MessageHintBase. The constructor builds panels at fixed sizes. BestLayout then resizes the
 * window and those panels from the measured title and text heights. It also widens the window to
 * fit an attached HintSurface, which is laid out before the text and drawn inside the text label's
 * paint handler. Setting UserGuidePage shows or hides the link strip, and clicking the link passes
 * that page to SolriNex.Command.
 */
#region Using

using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Resources;
using DevExpress.ZenmeRix.Controls.XtraEditors;

#endregion

namespace DevExpress.SolriNex.Core
{
    public class MessageHint : MessageHintBase
    {
        #region Constants
        /// <summary>
        /// Command name given to SolriNex.Command.Execute on a link click, with UserGuidePage as
        /// its argument.
        /// </summary>
        const string STR_ShowUserGuide = "ShowUserGuide";
        #endregion

        private System.Windows.Forms.Label CaptionLabel;
        public System.Windows.Forms.Label lblTitle;
        private System.Windows.Forms.LinkLabel lblLink;
        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.ImageList ilImages;
        private DevExpress.ZenmeRix.Controls.XtraEditors.SimpleButton btnClose;
        private System.Windows.Forms.Panel pnlTitle;
        public System.Windows.Forms.Panel pnlText;
        private System.Windows.Forms.Panel pnlLink;
        public Label lblText;

        public MessageHint()
        {
            InitializeComponent();
            if (DesignMode)
                lblTitle.Text = "Design Mode";

            // Pressing and dragging on these controls moves the hint; the base constructor has
            // already registered the window itself, and pnlText is not registered.
            PopulateDragControls();

            // Clicking the close button does not pull focus into the hint.
            btnClose.AllowFocus = false;
        }

        #region InitializeComponent
        /// <summary>
        /// pnlText (Fill) is added to Controls before pnlLink (Bottom) and pnlTitle (Top). WinForms
        /// docks from the end of the collection backwards, so the top and bottom strips take their
        /// edges first and the fill panel gets what is left.
        /// </summary>
        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(MessageHint));
            this.CaptionLabel = new System.Windows.Forms.Label();
            this.lblLink = new System.Windows.Forms.LinkLabel();
            this.lblTitle = new System.Windows.Forms.Label();
            this.ilImages = new System.Windows.Forms.ImageList(this.components);
            this.btnClose = new DevExpress.ZenmeRix.Controls.XtraEditors.SimpleButton();
            this.pnlTitle = new System.Windows.Forms.Panel();
            this.pnlText = new System.Windows.Forms.Panel();
            this.lblText = new System.Windows.Forms.Label();
            this.pnlLink = new System.Windows.Forms.Panel();
            this.pnlTitle.SuspendLayout();
            this.pnlText.SuspendLayout();
            this.pnlLink.SuspendLayout();
            this.SuspendLayout();
            // 
            // CaptionLabel
            // 
            this.CaptionLabel.Dock = System.Windows.Forms.DockStyle.Left;
            this.CaptionLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point);
            this.CaptionLabel.ForeColor = System.Drawing.Color.FromArgb(((System.Byte)(111)), ((System.Byte)(107)), ((System.Byte)(71)));
            this.CaptionLabel.Location = new System.Drawing.Point(10, 10);
            this.CaptionLabel.Name = "CaptionLabel";
            this.CaptionLabel.Size = new System.Drawing.Size(182, 34);
            this.CaptionLabel.TabIndex = 7;
            this.CaptionLabel.Text = "CaptionLabel";
            this.CaptionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lblLink
            // 
            this.lblLink.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lblLink.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.5F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point);
            this.lblLink.Location = new System.Drawing.Point(0, 0);
            this.lblLink.Name = "lblLink";
            this.lblLink.Size = new System.Drawing.Size(180, 26);
            this.lblLink.TabIndex = 0;
            this.lblLink.TabStop = true;
            this.lblLink.Text = "Learn more...";
            this.lblLink.TextAlign = System.Drawing.ContentAlignment.BottomRight;
            this.lblLink.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.lblLink_LinkClicked);
            // 
            // lblTitle
            // 
            this.lblTitle.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lblTitle.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.5F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point);
            this.lblTitle.ForeColor = System.Drawing.Color.FromArgb(((System.Byte)(111)), ((System.Byte)(107)), ((System.Byte)(71)));
            this.lblTitle.Location = new System.Drawing.Point(8, 4);
            this.lblTitle.Name = "lblTitle";
            this.lblTitle.Size = new System.Drawing.Size(152, 22);
            this.lblTitle.TabIndex = 12;
            this.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.lblTitle.Paint += new System.Windows.Forms.PaintEventHandler(this.lblTitle_Paint);
            // 
            // ilImages
            // 
            this.ilImages.ColorDepth = System.Windows.Forms.ColorDepth.Depth16Bit;
            this.ilImages.ImageSize = new System.Drawing.Size(14, 14);
            this.ilImages.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("ilImages.ImageStream")));
            this.ilImages.TransparentColor = System.Drawing.Color.Transparent;
            // 
            // btnClose
            // 
            this.btnClose.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnClose.ButtonStyle = DevExpress.ZenmeRix.Controls.XtraEditors.Controls.BorderStyles.UltraFlat;
            this.btnClose.ImageLocation = DevExpress.ZenmeRix.Controls.XtraEditors.ImageLocation.MiddleCenter;
            this.btnClose.ImageIndex = 0;
            this.btnClose.ImageList = this.ilImages;
            this.btnClose.Location = new System.Drawing.Point(164, 3);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(14, 14);
            this.btnClose.TabIndex = 0;
            this.btnClose.TabStop = false;
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // pnlTitle
            // 
            this.pnlTitle.Controls.Add(this.lblTitle);
            this.pnlTitle.Controls.Add(this.btnClose);
            this.pnlTitle.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlTitle.Location = new System.Drawing.Point(2, 2);
            this.pnlTitle.Name = "pnlTitle";
            this.pnlTitle.Size = new System.Drawing.Size(180, 32);
            this.pnlTitle.TabIndex = 13;
            this.pnlTitle.Paint += new System.Windows.Forms.PaintEventHandler(this.pnlTitle_Paint);
            // 
            // pnlText
            // 
            this.pnlText.Controls.Add(this.lblText);
            this.pnlText.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlText.Location = new System.Drawing.Point(2, 34);
            this.pnlText.Name = "pnlText";
            this.pnlText.Size = new System.Drawing.Size(180, 58);
            this.pnlText.TabIndex = 14;
            // 
            // lblText
            // 
            this.lblText.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lblText.BackColor = System.Drawing.SystemColors.Info;
            this.lblText.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.5F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point);
            this.lblText.Location = new System.Drawing.Point(6, 5);
            this.lblText.Name = "lblText";
            this.lblText.Size = new System.Drawing.Size(170, 49);
            this.lblText.TabIndex = 10;
            this.lblText.Paint += new System.Windows.Forms.PaintEventHandler(this.lblText_Paint);
            // 
            // pnlLink
            // 
            this.pnlLink.BackColor = System.Drawing.SystemColors.Info;
            this.pnlLink.Controls.Add(this.lblLink);
            this.pnlLink.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pnlLink.Location = new System.Drawing.Point(2, 92);
            this.pnlLink.Name = "pnlLink";
            this.pnlLink.Size = new System.Drawing.Size(180, 26);
            this.pnlLink.TabIndex = 15;
            // 
            // MessageHint
            // 
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.BackColor = System.Drawing.SystemColors.Info;
            this.BorderColor = System.Drawing.Color.FromArgb(((System.Byte)(205)), ((System.Byte)(205)), ((System.Byte)(175)));
            this.ClientSize = new System.Drawing.Size(184, 120);
            this.Controls.Add(this.pnlText);
            this.Controls.Add(this.pnlLink);
            this.Controls.Add(this.pnlTitle);
            this.DockPadding.All = 2;
            this.HasShadow = true;
            this.Name = "MessageHint";
            this.pnlTitle.ResumeLayout(false);
            this.pnlText.ResumeLayout(false);
            this.pnlLink.ResumeLayout(false);
            this.ResumeLayout(false);
        }
        #endregion

        /// <summary>
        /// Disposes the container that owns the image list; the base then releases its own timer
        /// container and freeze window.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
                components.Dispose();
            base.Dispose(disposing);
        }

        private void PopulateDragControls()
        {
            AddDragControl(lblTitle);
            AddDragControl(lblText);
            AddDragControl(lblLink);
            AddDragControl(pnlTitle);
            AddDragControl(pnlLink);
        }

        /// <summary>
        /// Measures Text wrapped to lblText's current width and grows both the window and pnlText
        /// by the measured height minus the label height plus one pixel. The label is anchored on
        /// all sides, so it stretches with the panel. Example: measured 63, label 49, so both grow
        /// by 15 and the window goes from 120 to 135 high. The return value is used as the top of
        /// the HintSurface.
        /// </summary>
        private int BestFitText(Graphics g)
        {
            StringFormat f = new StringFormat();
            f.Alignment = StringAlignment.Near;
            f.LineAlignment = StringAlignment.Center;
            f.Trimming = StringTrimming.None;

            SizeF size = g.MeasureString(Text, lblText.Font, lblText.Width, f);
            // Rounds to the nearest pixel, while BestFitTitle truncates.
            Size s = Size.Round(size);

            int wiggle = 1;
            int heightDelta = s.Height - lblText.Height + wiggle;

            Height += heightDelta;
            pnlText.Height += heightDelta;

            return s.Height;
        }

        /// <summary>
        /// Size.Empty tells BestFitContents not to widen the window.
        /// </summary>
        private Size LayoutHintSurface(Graphics g)
        {
            if (HintSurface == null)
                return Size.Empty;

            HintSurface.Layout(g);
            return new Size(HintSurface.Width, HintSurface.Height);
        }

        /// <summary>
        /// Both pnlText and the window grow by the surface height plus vertOffset, and the surface
        /// is placed just below the text. Example: textHeight 63, offset 4, surface 40 high: both
        /// grow by 44 and the surface sits at (0, 67), in lblText coordinates, where lblText_Paint
        /// renders it.
        /// </summary>
        private void BestFitHintSurface(int left, int top, int vertOffset, Graphics g)
        {
            if (HintSurface == null)
                return;
            int surfaceHeight = HintSurface.Height + vertOffset;
	        pnlText.Height += surfaceHeight;
	        Height += surfaceHeight;
	        HintSurface.Location = new Point(left, top + vertOffset);
        }


        /// <summary>
        /// Grows the window and pnlTitle by the difference between the measured title height and
        /// lblTitle's height. pnlTitle is kept at least as tall as twice the close button's top
        /// plus its height. Example: button top 3 and height 14 give a minimum of 20. With pnlTitle
        /// 32 and label 22, a 5-pixel title gives delta -17, which is clamped to 20 - 32 = -12.
        /// </summary>
        protected void BestFitTitle(Graphics g)
        {
            StringFormat f = new StringFormat();
            f.Alignment = StringAlignment.Center;
            f.LineAlignment = StringAlignment.Center;
            f.Trimming = StringTrimming.None;

            // BestFit Title
            SizeF size = g.MeasureString(Title, lblTitle.Font, lblTitle.Width, f);
            Size s = size.ToSize();
            int deltaTitleHeight = s.Height - lblTitle.Height;

            int minHeightDifference = 2 * btnClose.Top + btnClose.Height;
            if (deltaTitleHeight + pnlTitle.Height < minHeightDifference) // Place the title so that the text is vertically centered in the pnlTitle panel's middle
                deltaTitleHeight = minHeightDifference - pnlTitle.Height;

            Height += deltaTitleHeight;
            pnlTitle.Height += deltaTitleHeight;
        }

        /// <summary>
        /// The surface is laid out and the window widened first because lblText is anchored left
        /// and right: the text then wraps at the final width before BestFitText measures it.
        /// </summary>
        protected void BestFitContents(Graphics g)
        {
            Size actualSurfaceSize = LayoutHintSurface(g);

            if (!actualSurfaceSize.IsEmpty)
            {
                int offset = actualSurfaceSize.Width;
                Width = offset + 14; // a magic number, describing the size difference between main frame and hintsurface container
            }

            int textHeight = BestFitText(g);

            if (HintSurface != null)
                BestFitHintSurface(0, textHeight, 4, g);
        }

        /// <summary>
        /// One Graphics object serves both steps; the title goes first, then the text and the
        /// surface.
        /// </summary>
        public override void BestLayout()
        {
            using (Graphics g = CreateGraphics())
            {
                // determine heights
                BestFitTitle(g);
                // determine heights
                BestFitContents(g);
            }
        }

        /// <summary>
        /// Only sets the content and position; the caller still has to lay out and show the hint.
        /// The three-argument overload passes an empty page, which hides the link strip.
        /// </summary>
        public static MessageHint Create(Point point, string title, string text, string page)
        {
            MessageHint hint = new MessageHint();
            hint.Title = title;
            hint.Text = text;
            hint.UserGuidePage = page;
            hint.Location = point;
            return hint;
        }
        public static MessageHint Create(Point point, string title, string text)
        {
            return Create(point, title, text, "");
        }

        #region Properties
        [Category("Appearance"), Description("The text displayed in the title of the hint. Keep this text very short.")]
        public override string Title
        {
            // Backed directly by lblTitle; call BestLayout after changing it to resize the window.
            get { return lblTitle.Text; }
            set
            {
                if (lblTitle.Text == value)
                    return;
                lblTitle.Text = value;
            }
        }

        [Category("Appearance"), Description("The text displayed in the hint.")]
        public override string Text
        {
            // Kept in lblText instead of the base field, so the base OnPaint text drawing stays
            // empty for this window.
            get { return lblText.Text; }
            set
            {
                if (lblText.Text == value)
                    return;

                lblText.Text = value;
            }
        }

        private string _UserGuidePage;
        [Category("Appearance"), Description("The name of the user guide page to show when user requests assistance.")]
        public override string UserGuidePage
        {
            get { return _UserGuidePage; }
            set
            {
                _UserGuidePage = value;

                // A null or empty page hides the link strip; any other value shows it.
                if (_UserGuidePage == null || _UserGuidePage == "")
                {
                    pnlLink.Hide();
                    lblLink.Hide();
                }
                else
                {
                    pnlLink.Show();
                    lblLink.Show();
                }

            }
        }

        /// <summary>
        /// Must be set before BestLayout to be sized and placed; it is drawn in lblText_Paint.
        /// </summary>
        private HintSurface _HintSurface;
        [Browsable(false)]
        public HintSurface HintSurface
        {
            get { return _HintSurface; }
            set { _HintSurface = value; }
        }

        [Browsable(false)]
        public bool HasHintSurface
        {
            get { return HintSurface != null; }
        }
        #endregion

        private void btnClose_Click(object sender, System.EventArgs e)
        {
            // Dismiss raises Dismissed before closing.
            Dismiss();
        }

        private void pnlTitle_Paint(object sender, System.Windows.Forms.PaintEventArgs e)
        {
            using (Pen p = new Pen(Color.FromArgb(0xE9, 0xE9, 0xD7)))
            {
                // Draws a one-pixel separator along the bottom edge of the title strip.
                e.Graphics.DrawLine(p, 0, pnlTitle.Height-1, pnlTitle.Width, pnlTitle.Height-1);
            }
        }

        private void lblLink_LinkClicked(object sender, System.Windows.Forms.LinkLabelLinkClickedEventArgs e)
        {
            // Without a page, or before SolriNex is initialized, the click does nothing.
            if (UserGuidePage != null && 
                UserGuidePage != "" &&
                SolriNex.Initialized)
                SolriNex.Command.Execute(STR_ShowUserGuide, UserGuidePage);
        }
        /// <summary>
        /// Clears the whole label with the window's BackColor and draws the text from the top-left
        /// corner. The surface is then rendered over the label, below the text, at the place
        /// BestFitHintSurface chose.
        /// </summary>
        private void lblText_Paint(object sender, PaintEventArgs e)
        {
            Rectangle r = new Rectangle(0, 0, lblText.Width, lblText.Height);
            using (Brush bgBrush = new SolidBrush(BackColor))
            {
                using (Brush foreBrush = new SolidBrush(lblText.ForeColor))
                {
                    e.Graphics.FillRectangle(bgBrush, r);

                    using (StringFormat f = new StringFormat())
                    {
                        f.Alignment = StringAlignment.Near;
                        f.LineAlignment = StringAlignment.Near;
                        f.Trimming = StringTrimming.None;

                        e.Graphics.DrawString(lblText.Text, lblText.Font, foreBrush, r, f);
                    }
                }
            }
            if (HintSurface == null)
                return;
            HintSurface.Render(e.Graphics);
        }

        /// <summary>
        /// Uses the same centred format as BestFitTitle, so what is drawn matches what was
        /// measured.
        /// </summary>
        private void lblTitle_Paint(object sender, PaintEventArgs e)
        {
            using (Brush bgBrush = new SolidBrush(BackColor))
            {
                using (Brush foreBrush = new SolidBrush(lblTitle.ForeColor))
                {
                    e.Graphics.FillRectangle(bgBrush, lblTitle.ClientRectangle);
                    using (StringFormat format = new StringFormat())
                    {
                        format.Alignment = StringAlignment.Center;
                        format.LineAlignment = StringAlignment.Center;
                        format.Trimming = StringTrimming.None;
                        e.Graphics.DrawString(lblTitle.Text, lblTitle.Font, foreBrush, 
                            lblTitle.ClientRectangle, format);
                    }
                }
            }
        }
    }
}
