// Stand-in for the vendor suite's bars under the name the tooling parts give them
// (DevExpress.ZenmeRix.Controls.XtraBars): the bars of DevExpress.XtraBars (XtraBars.cs) with the
// members the user controls (005) set beside them: dock sides, shortcuts, hints and a manager
// that hands a control its popup menu.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using XB = DevExpress.XtraBars;

namespace DevExpress.ZenmeRix.Controls.XtraBars
{
    public enum BarItemVisibility { Always, Never, OnlyInCustomizing, OnlyInRuntime }
    public enum BarDockStyle { None, Left, Top, Right, Bottom, Standalone }
    [Flags]
    public enum BarCanDockStyle { None = 0, Floating = 1, Left = 2, Top = 4, Right = 8, Bottom = 16, Standalone = 32, All = 63 }

    public delegate void ItemClickEventHandler(object sender, ItemClickEventArgs e);

    public class ItemClickEventArgs : XB.ItemClickEventArgs
    {
        public ItemClickEventArgs(XB.BarItem item, XB.BarItemLink link) : base(item, link) { }
    }

    public class BarShortcut
    {
        public BarShortcut(Keys key) { Key = key; }
        public Keys Key { get; }
    }

    public class LinkPersistInfo : XB.LinkPersistInfo
    {
        public LinkPersistInfo(BarItem item) : base(item) { }
        public LinkPersistInfo(BarItem item, bool beginGroup) : base(item, beginGroup) { }
    }

    /// <summary>A command whose click is raised with this namespace's arguments.</summary>
    public abstract class BarItem : XB.BarItem
    {
        protected BarItem() { base.ItemClick += (s, e) => ItemClick?.Invoke(this, new ItemClickEventArgs(e.Item, e.Link)); }

        public string Hint { get; set; }
        public int ImageIndexDisabled { get; set; }
        public BarShortcut ItemShortcut { get; set; }

        public new BarItemVisibility Visibility
        {
            get { return (BarItemVisibility)base.Visibility; }
            set { base.Visibility = (XB.BarItemVisibility)value; }
        }

        public new event ItemClickEventHandler ItemClick;
    }

    public class BarButtonItem : BarItem { }

    public class BarOptions : XB.BarOptions
    {
        public bool DisableClose { get; set; }
        public bool DisableCustomization { get; set; }
        public bool RotateWhenVertical { get; set; }
    }

    public class Bar : XB.Bar
    {
        public new BarOptions OptionsBar { get; } = new BarOptions();
        public BarCanDockStyle CanDockStyle { get; set; } = BarCanDockStyle.All;

        public new BarDockStyle DockStyle
        {
            get { return (BarDockStyle)base.DockStyle; }
            set { base.DockStyle = (XB.BarDockStyle)value; }
        }
    }

    public class BarDockControl : XB.BarDockControl { }

    /// <summary>
    /// The manager's dock controls take the top, bottom, left and right sides in the order they
    /// were added, empty until a bar is put in them.
    /// </summary>
    public class BarManager : XB.BarManager
    {
        static readonly DockStyle[] Sides = { DockStyle.Top, DockStyle.Bottom, DockStyle.Left, DockStyle.Right };

        public BarManager() { }
        public BarManager(IContainer container) : base(container) { }

        public new Control Form
        {
            get { return base.Form; }
            set
            {
                for (int i = 0; i < DockControls.Count && i < Sides.Length; i++)
                {
                    if (DockControls[i].Dock != DockStyle.None) continue;
                    DockControls[i].Size = Size.Empty;
                    DockControls[i].Dock = Sides[i];
                }
                base.Form = value;
            }
        }

        /// <summary>Shows the menu where the control is clicked with the right button.</summary>
        public void SetPopupContextMenu(Control control, XB.PopupMenu menu)
        {
            control.MouseUp += (s, e) => { if (e.Button == MouseButtons.Right) menu.ShowPopup(control.PointToScreen(e.Location)); };
        }
    }

    public class PopupMenu : XB.PopupMenu
    {
        public PopupMenu() { }
        public PopupMenu(IContainer container) : base(container) { }
    }
}
