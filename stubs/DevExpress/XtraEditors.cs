// Stand-in for DevExpress.XtraEditors: labels, panels, buttons and editors as the matching System.Windows.Forms controls.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using DevExpress.LookAndFeel;
using DevExpress.Utils;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraEditors.Controls
{
    public enum BorderStyles { Default, NoBorder, Simple, Flat, HotFlat, UltraFlat, Style3D, Office2003 }
    public enum ProgressViewStyle { Broken, Solid }
}

namespace DevExpress.XtraEditors.Repository
{
    /// <summary>The settings of an editor, kept apart from the control as in the designer's code; with an owner,
    /// the appearance acts on it.</summary>
    public class RepositoryItem : ISupportInitialize
    {
        public RepositoryItem() : this(null) { }

        public RepositoryItem(Control owner)
        {
            Owner = owner;
            Appearance = new AppearanceObject(owner);
        }

        internal Control Owner { get; }
        public string Name { get; set; }
        public BorderStyles BorderStyle { get; set; }
        public AppearanceObject Appearance { get; }
        public AppearanceObject AppearanceDisabled { get; } = new AppearanceObject();
        public AppearanceObject AppearanceFocused { get; } = new AppearanceObject();
        public AppearanceObject AppearanceReadOnly { get; } = new AppearanceObject();
        /// <summary>
        /// Kept only: nothing in this stub is painted from these look-and-feel settings, which
        /// DevExpress uses to draw the editor.
        /// </summary>
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public void BeginInit() { }
        public void EndInit() { }
    }

    public class RepositoryItemMemoEdit : RepositoryItemTextEdit
    {
        public RepositoryItemMemoEdit() { }
        public RepositoryItemMemoEdit(TextBox owner) : base(owner) { }

        public int LinesCount { get; set; }

        public ScrollBars ScrollBars
        {
            get { return (Owner as TextBox)?.ScrollBars ?? ScrollBars.Vertical; }
            set { if (Owner is TextBox box) box.ScrollBars = value; }
        }

        public bool WordWrap
        {
            get { return (Owner as TextBox)?.WordWrap ?? true; }
            set { if (Owner is TextBox box) box.WordWrap = value; }
        }
    }

    public class RepositoryItemPictureEdit : RepositoryItemEditor
    {
        public RepositoryItemPictureEdit() { }
        public RepositoryItemPictureEdit(PictureBox owner) : base(owner) { }

        public ContentAlignment PictureAlignment { get; set; } = ContentAlignment.MiddleCenter;
    }

    public class RepositoryItemProgressBar : RepositoryItem
    {
        readonly ProgressBar bar;
        internal RepositoryItemProgressBar(ProgressBar bar) : base(bar) { this.bar = bar; }

        /// <summary>
        /// These four are stored only, so no title, percentage or colour gradient is drawn on the
        /// bar, as DevExpress draws them when they are set.
        /// </summary>
        public ProgressViewStyle ProgressViewStyle { get; set; }
        public bool ShowTitle { get; set; }
        public bool PercentView { get; set; }
        public Color StartColor { get; set; }

        /// <summary>The bar's colour.</summary>
        public Color EndColor
        {
            get { return bar.ForeColor; }
            set { bar.ForeColor = value; }
        }

        // The WinForms bar takes no negative bounds, which the item's range may have (an empty list's 0 to -1).
        public int Minimum { get { return bar.Minimum; } set { bar.Minimum = Math.Max(0, value); } }
        public int Maximum { get { return bar.Maximum; } set { bar.Maximum = Math.Max(0, value); } }
        public int Step { get { return bar.Step; } set { bar.Step = value; } }
    }
}

namespace DevExpress.XtraEditors
{
    public enum LabelAutoSizeMode { Default, None, Vertical }
    public enum LineLocation { Default, Top, Bottom, Center, Left, Right }
    public enum LabelLineOrientation { Default, Horizontal, Vertical }

    /// <summary>What every DevExpress control has: a tooltip, a border and look settings. The stand-in's controls
    /// derive from different WinForms controls, so these common bases are interfaces.</summary>
    public interface BaseControl
    {
        string ToolTip { get; set; }
        BorderStyles BorderStyle { get; set; }
        UserLookAndFeel LookAndFeel { get; }
    }

    public interface BaseStyleControl : BaseControl
    {
        Font Font { get; set; }
        object StyleController { get; set; }
    }

    public interface BaseButton : BaseStyleControl
    {
        Color BackColor { get; set; }
    }

    /// <summary>Shows the tooltips the controls are given.</summary>
    static class ToolTips
    {
        static readonly ToolTip tips = new ToolTip();
        public static void Set(Control control, string text) { tips.SetToolTip(control, text); }
    }

    public class LabelControl : Label, BaseStyleControl
    {
        LabelAutoSizeMode autoSizeMode;
        BorderStyles borderStyle;
        string toolTip = "";
        bool lineVisible;

        public LabelControl()
        {
            Appearance = new AppearanceObject(this);
            AutoSize = true;
        }

        public AppearanceObject Appearance { get; }
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        /// <summary>
        /// Stored only; DevExpress takes the control's appearance from a style controller set here,
        /// and this stub never does.
        /// </summary>
        public object StyleController { get; set; }
        public LineLocation LineLocation { get; set; }
        public LabelLineOrientation LineOrientation { get; set; }
        public DashStyle LineStyle { get; set; }
        public Color LineColor { get; set; } = Color.Gray;
        public bool LineVisible { get { return lineVisible; } set { lineVisible = value; Invalidate(); } }

        public string ToolTip { get { return toolTip; } set { toolTip = value ?? ""; ToolTips.Set(this, toolTip); } }

        public new BorderStyles BorderStyle
        {
            get { return borderStyle; }
            set { borderStyle = value; base.BorderStyle = value == BorderStyles.NoBorder || value == BorderStyles.Default ? System.Windows.Forms.BorderStyle.None : System.Windows.Forms.BorderStyle.FixedSingle; }
        }

        /// <summary>Default sizes the label to its text; None and Vertical keep the width set.</summary>
        public LabelAutoSizeMode AutoSizeMode
        {
            get { return autoSizeMode; }
            set { autoSizeMode = value; AutoSize = value == LabelAutoSizeMode.Default; }
        }

        /// <summary>A visible line is drawn through the label (a vertical one down its middle).</summary>
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (!lineVisible) return;
            using (var pen = new Pen(LineColor) { DashStyle = LineStyle })
            {
                // LineLocation is never read: the line always runs through the middle, where
                // DevExpress draws it at the place LineLocation names.
                var r = ClientRectangle;
                if (LineOrientation == LabelLineOrientation.Vertical) e.Graphics.DrawLine(pen, r.Width / 2, r.Top + Padding.Top, r.Width / 2, r.Bottom - Padding.Bottom);
                else e.Graphics.DrawLine(pen, r.Left, r.Height / 2, r.Right, r.Height / 2);
            }
        }
    }

    public class PanelControl : Panel, ISupportInitialize
    {
        BorderStyles borderStyle;

        public PanelControl() { Appearance = new AppearanceObject(this); }

        public AppearanceObject Appearance { get; }
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();

        public new BorderStyles BorderStyle
        {
            get { return borderStyle; }
            set { borderStyle = value; base.BorderStyle = value == BorderStyles.NoBorder ? System.Windows.Forms.BorderStyle.None : System.Windows.Forms.BorderStyle.FixedSingle; }
        }

        public void BeginInit() { }
        public void EndInit() { }
    }

    public class SimpleButton : Button, BaseButton
    {
        BorderStyles buttonStyle;
        ImageLocation imageLocation;
        object imageList;
        string toolTip = "";

        public SimpleButton() { Appearance = new AppearanceObject(this); ImageLocation = ImageLocation.Default; }

        public AppearanceObject Appearance { get; }
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public object StyleController { get; set; }
        public bool AutoWidthInLayoutControl { get; set; }
        public BorderStyles BorderStyle { get { return ButtonStyle; } set { ButtonStyle = value; } }

        public string ToolTip { get { return toolTip; } set { toolTip = value ?? ""; ToolTips.Set(this, toolTip); } }

        /// <summary>The flat styles draw a flat button; NoBorder one without a border.</summary>
        public BorderStyles ButtonStyle
        {
            get { return buttonStyle; }
            set
            {
                buttonStyle = value;
                FlatStyle = value == BorderStyles.Default || value == BorderStyles.Style3D ? FlatStyle.Standard : FlatStyle.Flat;
                FlatAppearance.BorderSize = value == BorderStyles.NoBorder ? 0 : 1;
            }
        }

        /// <summary>Where the image stands against the caption; by default at its left.</summary>
        public ImageLocation ImageLocation
        {
            get { return imageLocation; }
            set
            {
                imageLocation = value;
                switch (value)
                {
                    case ImageLocation.TopCenter: ImageAlign = ContentAlignment.TopCenter; TextImageRelation = TextImageRelation.ImageAboveText; break;
                    case ImageLocation.BottomCenter: ImageAlign = ContentAlignment.BottomCenter; TextImageRelation = TextImageRelation.TextAboveImage; break;
                    case ImageLocation.Default:
                    case ImageLocation.MiddleLeft: ImageAlign = ContentAlignment.MiddleLeft; TextImageRelation = TextImageRelation.ImageBeforeText; break;
                    case ImageLocation.MiddleRight: ImageAlign = ContentAlignment.MiddleRight; TextImageRelation = TextImageRelation.TextBeforeImage; break;
                    default: ImageAlign = ContentAlignment.MiddleCenter; TextImageRelation = TextImageRelation.Overlay; break;
                }
            }
        }

        /// <summary>An ImageList or an ImageCollection; ImageIndex picks from it.</summary>
        public new object ImageList
        {
            get { return imageList; }
            set { imageList = value; base.ImageList = value is ImageCollection c ? c.List : value as ImageList; }
        }

        /// <summary>False keeps the focus where it is when the button is clicked.</summary>
        public bool AllowFocus
        {
            get { return GetStyle(ControlStyles.Selectable); }
            set { SetStyle(ControlStyles.Selectable, value); }
        }
    }

    public class MemoEdit : TextEdit
    {
        public MemoEdit()
        {
            Multiline = true;
            ScrollBars = ScrollBars.Vertical;
            Properties = new RepositoryItemMemoEdit(this);
        }

        public new RepositoryItemMemoEdit Properties { get; }
    }

    public class PictureEdit : PictureBox
    {
        public PictureEdit()
        {
            SizeMode = PictureBoxSizeMode.Zoom;
            Properties = new RepositoryItemPictureEdit(this);
        }

        public RepositoryItemPictureEdit Properties { get; }

        /// <summary>The picture: an Image, or the bytes of one.</summary>
        public object EditValue
        {
            // Gives back the shown Image even after bytes were set, while DevExpress gives back
            // the value as it was set.
            get { return Image; }
            set { Image = value is byte[] bytes ? Image.FromStream(new System.IO.MemoryStream(bytes)) : value as Image; }
        }
    }

    public class ProgressBarControl : ProgressBar
    {
        public ProgressBarControl() { Properties = new RepositoryItemProgressBar(this); }

        public RepositoryItemProgressBar Properties { get; }

        /// <summary>The position; a value outside Minimum..Maximum is held at the nearer end.</summary>
        public object EditValue
        {
            get { return Value; }
            set { Value = Math.Max(Minimum, Math.Min(Maximum, Convert.ToInt32(value ?? 0))); }
        }
    }
}
