// Stand-in for DevExpress.XtraLayout: the layout control as a Panel that places each item's control (and its caption)
// at the item's designed bounds, stretched with the panel as it is resized.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraLayout.Utils;
using Padding = DevExpress.XtraLayout.Utils.Padding;

namespace DevExpress.XtraLayout.Utils
{
    public enum LayoutVisibility { Always, Never, OnlyInCustomization, OnlyInRuntime }

    /// <summary>Spaces around an item, given as left, right, top, bottom.</summary>
    public struct Padding
    {
        public Padding(int left, int right, int top, int bottom) { Left = left; Right = right; Top = top; Bottom = bottom; }
        public Padding(int all) : this(all, all, all, all) { }
        public int Left { get; set; }
        public int Right { get; set; }
        public int Top { get; set; }
        public int Bottom { get; set; }
    }
}

namespace DevExpress.XtraLayout
{
    public enum SizeConstraintsType { Default, SupportHorzAlignment, Custom }
    public enum TextAlignModeItem { UseParentOptions, AutoSize, CustomSize }

    public class OptionsCustomizationForm
    {
        public Rectangle DesignTimeCustomizationFormPositionAndSize { get; set; }
    }

    public class OptionsItemText
    {
        /// <summary>
        /// The group's text-to-control distance is only stored here and never read; each item uses
        /// its own TextToControlDistance instead, unlike DevExpress, where this group option
        /// applies to the items in the group.
        /// </summary>
        public int TextToControlDistance { get; set; }
    }

    /// <summary>
    /// These appearances are only stored in this stub and never applied to any control, unlike
    /// DevExpress, which applies them to the editors hosted in the layout.
    /// </summary>
    public class LayoutAppearance
    {
        public AppearanceObject Control { get; } = new AppearanceObject();
        public AppearanceObject ControlDisabled { get; } = new AppearanceObject();
        public AppearanceObject ControlDropDown { get; } = new AppearanceObject();
        public AppearanceObject ControlDropDownHeader { get; } = new AppearanceObject();
        public AppearanceObject ControlFocused { get; } = new AppearanceObject();
        public AppearanceObject ControlReadOnly { get; } = new AppearanceObject();
        public AppearanceObject DisabledLayoutGroupCaption { get; } = new AppearanceObject();
        public AppearanceObject DisabledLayoutItem { get; } = new AppearanceObject();
    }

    /// <summary>An item of the layout: its bounds within its group, its size limits and its caption.</summary>
    public abstract class BaseLayoutItem : Component, ISupportInitialize
    {
        LayoutVisibility visibility;

        public string Name { get; set; }
        public string Text { get; set; }
        public string CustomizationFormText { get; set; }
        public Point Location { get; set; }
        public Size Size { get; set; }
        public Size MinSize { get; set; }
        public Size MaxSize { get; set; }
        public SizeConstraintsType SizeConstraintsType { get; set; }
        public Padding Padding { get; set; } = new Padding(2);
        public Padding Spacing { get; set; }
        public Size TextSize { get; set; }
        public bool TextVisible { get; set; } = true;
        public bool AllowHotTrack { get; set; }
        public ContentAlignment ControlAlignment { get; set; }
        public AppearanceObject AppearanceItemCaption { get; } = new AppearanceObject();
        public LayoutControlGroup Parent { get; internal set; }
        public int Width => Size.Width;
        public int Height => Size.Height;

        public LayoutVisibility Visibility
        {
            get { return visibility; }
            set { visibility = value; Owner?.PlaceItems(); }
        }

        /// <summary>Shown unless it or a group it is in is set never to show.</summary>
        internal bool Shown => visibility != LayoutVisibility.Never && visibility != LayoutVisibility.OnlyInCustomization && (Parent == null || Parent.Shown);

        internal virtual LayoutControl Owner => Parent?.Owner;

        internal abstract void Place(Rectangle bounds, float sx, float sy);

        /// <summary>The item's bounds scaled by sx, sy, held within MaxSize and MinSize where they are set.</summary>
        internal Rectangle Scale(Point origin, float sx, float sy)
        {
            int w = (int)(Size.Width * sx), h = (int)(Size.Height * sy);
            if (MaxSize.Width > 0) w = Math.Min(w, MaxSize.Width);
            if (MaxSize.Height > 0) h = Math.Min(h, MaxSize.Height);
            w = Math.Max(w, MinSize.Width);
            h = Math.Max(h, MinSize.Height);
            return new Rectangle(origin.X + (int)(Location.X * sx), origin.Y + (int)(Location.Y * sy), w, h);
        }

        public void BeginInit() { }
        public void EndInit() { }
    }

    public class EmptySpaceItem : BaseLayoutItem
    {
        public EmptySpaceItem() { TextVisible = false; }
        internal override void Place(Rectangle bounds, float sx, float sy) { }
    }

    /// <summary>
    /// A splitter in this stub is only empty space that cannot be dragged, unlike DevExpress, where
    /// dragging a splitter resizes the items on either side of it.
    /// </summary>
    public class SplitterItem : EmptySpaceItem { }

    /// <summary>Holds a control in the layout, with a caption beside or above it.</summary>
    public class LayoutControlItem : BaseLayoutItem
    {
        Label caption;

        public Control Control { get; set; }
        public bool FillControlToClientArea { get; set; } = true;
        public ContentAlignment ImageAlignment { get; set; }
        public int TextToControlDistance { get; set; } = 5;
        public Locations TextLocation { get; set; }
        public TextAlignModeItem TextAlignMode { get; set; }

        internal override void Place(Rectangle bounds, float sx, float sy)
        {
            var area = new Rectangle(bounds.X + Padding.Left, bounds.Y + Padding.Top,
                Math.Max(0, bounds.Width - Padding.Left - Padding.Right), Math.Max(0, bounds.Height - Padding.Top - Padding.Bottom));
            bool shown = Shown;
            bool showText = shown && TextVisible && !string.IsNullOrEmpty(Text) && Owner != null;
            if (showText)
            {
                if (caption == null)
                {
                    caption = new Label { AutoSize = false, TextAlign = ContentAlignment.TopLeft, Padding = new System.Windows.Forms.Padding(0, 3, 0, 0) };
                    Owner.Controls.Add(caption);
                }
                caption.Text = Text;
                if (AppearanceItemCaption.Font != null) caption.Font = AppearanceItemCaption.Font;
                bool top = TextLocation == Locations.Top;
                int tw = TextSize.Width > 0 ? TextSize.Width : TextRenderer.MeasureText(Text, caption.Font).Width;
                int th = TextSize.Height > 0 ? TextSize.Height : caption.Font.Height;
                if (top)
                {
                    caption.Bounds = new Rectangle(area.X, area.Y, area.Width, th);
                    area = new Rectangle(area.X, area.Y + th + TextToControlDistance, area.Width, Math.Max(0, area.Height - th - TextToControlDistance));
                }
                else
                {
                    caption.Bounds = new Rectangle(area.X, area.Y, tw, area.Height);
                    area = new Rectangle(area.X + tw + TextToControlDistance, area.Y, Math.Max(0, area.Width - tw - TextToControlDistance), area.Height);
                }
            }
            if (caption != null) caption.Visible = showText;
            if (Control == null) return;
            if (!FillControlToClientArea)
            {
                var size = new Size(Math.Min(Control.Width, area.Width), Math.Min(Control.Height, area.Height));
                int x = ControlAlignment == ContentAlignment.TopRight || ControlAlignment == ContentAlignment.MiddleRight || ControlAlignment == ContentAlignment.BottomRight ? area.Right - size.Width
                    : ControlAlignment == ContentAlignment.TopCenter || ControlAlignment == ContentAlignment.MiddleCenter || ControlAlignment == ContentAlignment.BottomCenter ? area.X + (area.Width - size.Width) / 2 : area.X;
                int y = ControlAlignment >= ContentAlignment.BottomLeft ? area.Bottom - size.Height : ControlAlignment >= ContentAlignment.MiddleLeft ? area.Y + (area.Height - size.Height) / 2 : area.Y;
                area = new Rectangle(x, y, size.Width, size.Height);
            }
            Control.Bounds = area;
            Control.Visible = shown;
        }
    }

    public class LayoutGroupItemCollection : List<BaseLayoutItem>
    {
        readonly LayoutControlGroup group;
        internal LayoutGroupItemCollection(LayoutControlGroup group) { this.group = group; }

        public new void Add(BaseLayoutItem item) { item.Parent = group; base.Add(item); }

        public void AddRange(BaseLayoutItem[] items) { foreach (var item in items) Add(item); }
    }

    /// <summary>A group of items; with its borders shown it draws a frame with its caption around them.</summary>
    public class LayoutControlGroup : BaseLayoutItem
    {
        Panel frame;
        Label caption;

        public LayoutControlGroup() { Items = new LayoutGroupItemCollection(this); }

        public LayoutGroupItemCollection Items { get; }
        public bool GroupBordersVisible { get; set; } = true;
        public DefaultBoolean EnableIndentsWithoutBorders { get; set; }
        public Padding CaptionImagePadding { get; set; }
        public AppearanceObject AppearanceGroup { get; } = new AppearanceObject();
        public XtraTab.PageAppearance AppearanceTabPage { get; } = new XtraTab.PageAppearance();
        public OptionsItemText OptionsItemText { get; } = new OptionsItemText();
        internal LayoutControl Root { get; set; }

        internal override LayoutControl Owner => Root ?? Parent?.Owner;

        /// <summary>Draws the frame (a bordered Panel behind the items, with the caption on top) and places the items inside.</summary>
        internal override void Place(Rectangle bounds, float sx, float sy)
        {
            int border = 0, head = 0;
            if (GroupBordersVisible && Owner != null)
            {
                if (frame == null)
                {
                    frame = new Panel { BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle };
                    caption = new Label { Dock = DockStyle.Top, AutoSize = false, TextAlign = ContentAlignment.MiddleLeft };
                    frame.Controls.Add(caption);
                    Owner.AddFrame(frame);
                }
                if (AppearanceGroup.Font != null) caption.Font = AppearanceGroup.Font;
                if (!AppearanceGroup.BackColor.IsEmpty) frame.BackColor = AppearanceGroup.BackColor;
                caption.Text = Text;
                caption.Height = caption.Font.Height + 6;
                caption.Visible = TextVisible;
                frame.Bounds = bounds;
                frame.Visible = Shown;
                border = 1;
                head = TextVisible ? caption.Height : 0;
            }
            var inner = new Rectangle(bounds.X + border + Padding.Left, bounds.Y + border + head + Padding.Top,
                Math.Max(0, bounds.Width - 2 * border - Padding.Left - Padding.Right), Math.Max(0, bounds.Height - 2 * border - head - Padding.Top - Padding.Bottom));
            foreach (var item in Items)
                item.Place(item.Scale(inner.Location, sx, sy), sx, sy);
        }
    }

    /// <summary>Places the controls of its items where the items of its Root group say, stretching them as it resizes.</summary>
    public class LayoutControl : Panel, ISupportInitialize
    {
        LayoutControlGroup root;

        public LayoutControlGroup Root
        {
            get { return root; }
            set { root = value; if (value != null) value.Root = this; PlaceItems(); }
        }

        public LayoutAppearance Appearance { get; } = new LayoutAppearance();
        public OptionsCustomizationForm OptionsCustomizationForm { get; } = new OptionsCustomizationForm();
        public LayoutGroupItemCollection HiddenItems { get; } = new LayoutGroupItemCollection(null);

        readonly List<Control> frames = new List<Control>();
        bool placing, framesAdded;

        /// <summary>Keeps group frames behind the items' controls, inner frames in front of outer ones.</summary>
        internal void AddFrame(Control frame)
        {
            frames.Add(frame);
            Controls.Add(frame);
            framesAdded = true;
        }

        internal void PlaceItems()
        {
            if (root == null || IsLayoutSuspended || placing) return;
            placing = true;
            try
            {
                var size = root.Size.IsEmpty ? ClientSize : root.Size;
                // This stub scales every item's designed bounds by the ratio of the client size to
                // Root.Size, unlike DevExpress, which lays items out by its own size constraints.
                // Item positions and sizes can therefore differ from the real control when the
                // panel is resized.
                float sx = size.Width > 0 ? (float)ClientSize.Width / size.Width : 1, sy = size.Height > 0 ? (float)ClientSize.Height / size.Height : 1;
                foreach (var item in HiddenItems)
                    if (item is LayoutControlItem hidden && hidden.Control != null) hidden.Control.Visible = false;
                root.Place(new Rectangle(Point.Empty, ClientSize), sx, sy);
                if (framesAdded)
                    for (int i = frames.Count - 1; i >= 0; i--) frames[i].SendToBack();
                framesAdded = false;
            }
            finally { placing = false; }
        }

        bool IsLayoutSuspended => suspended > 0;
        int suspended;

        public new void SuspendLayout() { suspended++; base.SuspendLayout(); }

        public new void ResumeLayout(bool performLayout)
        {
            if (suspended > 0) suspended--;
            base.ResumeLayout(performLayout);
            PlaceItems();
        }

        public new void ResumeLayout() { ResumeLayout(true); }

        protected override void OnLayout(LayoutEventArgs levent)
        {
            base.OnLayout(levent);
            PlaceItems();
        }

        public void BeginInit() { }
        public void EndInit() { PlaceItems(); }
    }
}
