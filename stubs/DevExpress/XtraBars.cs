// Stand-in for DevExpress.XtraBars: bars as tool strips in their dock controls, sub-items as drop-down menu items and
// popup menus as context menus; each link of an item is a ToolStripItem, and a click raises the item's and the
// manager's ItemClick.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraBars
{
    public enum BarItemVisibility { Always, Never, OnlyInCustomizing, OnlyInRuntime }
    public enum BarItemLinkAlignment { Default, Left, Right }
    public enum BarItemPaintStyle { Standard, Caption, CaptionInMenu, CaptionGlyph }
    public enum BarDockStyle { None, Left, Top, Right, Bottom, Standalone }
    public enum BarLinkUserDefines { None, Caption, PaintStyle, Width }

    public delegate void ItemClickEventHandler(object sender, ItemClickEventArgs e);

    public class ItemClickEventArgs : EventArgs
    {
        public ItemClickEventArgs(BarItem item, BarItemLink link) { Item = item; Link = link; }
        public BarItem Item { get; }
        public BarItemLink Link { get; }
    }

    /// <summary>An item's place in a bar or menu, shown as a ToolStripItem.</summary>
    public class BarItemLink
    {
        string caption;
        bool visible = true, beginGroup;
        ToolStripItem strip;

        internal BarItemLink(BarItem item, object owner) { Item = item; LinkedObject = owner; item.Links.Add(this); }

        public BarItem Item { get; }
        /// <summary>The bar, menu or sub-item the link is in.</summary>
        public object LinkedObject { get; }

        public string Caption
        {
            get { return caption ?? Item.Caption; }
            set { caption = value; Refresh(); }
        }

        public bool Visible { get { return visible; } set { visible = value; Refresh(); } }
        public bool BeginGroup { get { return beginGroup; } set { beginGroup = value; (LinkedObject as ILinksOwner)?.Links.Rebuild(); } }

        internal ToolStripItem Strip
        {
            get
            {
                if (strip == null) { strip = Item.CreateStrip(this); Refresh(); }
                return strip;
            }
        }

        internal void Refresh()
        {
            if (strip == null) return;
            strip.Text = Caption;
            strip.Enabled = Item.Enabled;
            strip.Visible = visible && Item.Visibility != BarItemVisibility.Never && Item.Visibility != BarItemVisibility.OnlyInCustomizing;
            strip.Alignment = Item.Alignment == BarItemLinkAlignment.Right ? ToolStripItemAlignment.Right : ToolStripItemAlignment.Left;
            if (Item.Appearance.Font != null) strip.Font = Item.Appearance.Font;
            strip.Image = Item.Image;
        }
    }

    interface ILinksOwner
    {
        BarItemLinkCollection Links { get; }
        BarManager Manager { get; }
    }

    /// <summary>The links of a bar or menu; changes are put on the ToolStripItemCollection that shows them.</summary>
    public class BarItemLinkCollection : IEnumerable<BarItemLink>
    {
        readonly List<BarItemLink> links = new List<BarItemLink>();
        readonly object owner;
        readonly Func<ToolStripItemCollection> target;

        internal BarItemLinkCollection(object owner, Func<ToolStripItemCollection> target) { this.owner = owner; this.target = target; }

        public int Count => links.Count;
        public int RecentLinkCount => links.Count;
        public BarItemLink this[int index] => links[index];

        internal BarItemLink Add(BarItem item, bool beginGroup)
        {
            var link = new BarItemLink(item, owner);
            links.Add(link);
            if (beginGroup) link.BeginGroup = true; else Rebuild();
            return link;
        }

        public void Clear()
        {
            foreach (var link in links) link.Item.Links.Remove(link);
            links.Clear();
            Rebuild();
        }

        /// <summary>Shows the links in order, with a separator before each that begins a group.</summary>
        internal void Rebuild()
        {
            var items = target();
            if (items == null) return;
            items.Clear();
            foreach (var link in links)
            {
                if (link.BeginGroup && items.Count > 0) items.Add(new ToolStripSeparator());
                items.Add(link.Strip);
            }
        }

        public IEnumerator<BarItemLink> GetEnumerator() => links.GetEnumerator();
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class LinkPersistInfo
    {
        public LinkPersistInfo(BarItem item) : this(item, false) { }
        public LinkPersistInfo(BarItem item, bool beginGroup) { Item = item; BeginGroup = beginGroup; }
        /// <summary>A link that the designer gives its own visibility (False: the link is not shown).</summary>
        public LinkPersistInfo(BarLinkUserDefines userDefine, bool visible, BarItem item, bool beginGroup) : this(item, beginGroup) { Visible = visible; }
        public BarItem Item { get; }
        public bool BeginGroup { get; }
        public bool Visible { get; } = true;
    }

    /// <summary>Adds a link for each item of the infos to the links.</summary>
    public class LinksInfo : List<LinkPersistInfo>
    {
        readonly BarItemLinkCollection links;
        internal LinksInfo(BarItemLinkCollection links) { this.links = links; }

        public void AddRange(LinkPersistInfo[] infos)
        {
            base.AddRange(infos);
            foreach (var info in infos) if (info.Item != null) links.Add(info.Item, info.BeginGroup).Visible = info.Visible;
        }
    }

    public class BarAppearance : AppearanceObject { }

    public class MenuAppearance
    {
        public AppearanceObject Menu { get; } = new AppearanceObject();
        public AppearanceObject MenuBar { get; } = new AppearanceObject();
        public AppearanceObject MenuCaption { get; } = new AppearanceObject();
        public AppearanceObject SideStrip { get; } = new AppearanceObject();
        public AppearanceObject SideStripNonRecent { get; } = new AppearanceObject();
    }

    /// <summary>A command of a bar manager, shown by each of its links.</summary>
    public abstract class BarItem : Component
    {
        string caption = "";
        bool enabled = true;
        BarItemVisibility visibility;
        BarItemLinkAlignment alignment;
        int imageIndex = -1;

        internal readonly List<BarItemLink> Links = new List<BarItemLink>();

        public string Name { get; set; }
        public int Id { get; set; }
        public object Tag { get; set; }
        public BarManager Manager { get; set; }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public AppearanceObject AppearanceDisabled { get; } = new AppearanceObject();
        public BarItemPaintStyle PaintStyle { get; set; }
        /// <summary>
        /// PaintStyle, Border and TextAlignment are stored only and never reach the strip, so
        /// captions and glyphs look as WinForms draws them by default, not as these settings would
        /// make DevExpress draw them.
        /// </summary>
        public BorderStyles Border { get; set; }
        public StringAlignment TextAlignment { get; set; }

        public string Caption { get { return caption; } set { caption = value; Refresh(); } }
        public bool Enabled { get { return enabled; } set { enabled = value; Refresh(); } }
        public BarItemVisibility Visibility { get { return visibility; } set { visibility = value; Refresh(); } }
        public BarItemLinkAlignment Alignment { get { return alignment; } set { alignment = value; Refresh(); } }
        public int ImageIndex { get { return imageIndex; } set { imageIndex = value; Refresh(); } }

        public event ItemClickEventHandler ItemClick;

        internal Image Image
        {
            get
            {
                var images = Manager?.Images is ImageCollection c ? c.Images : (Manager?.Images as ImageList)?.Images;
                return images != null && imageIndex >= 0 && imageIndex < images.Count ? images[imageIndex] : null;
            }
        }

        internal void Refresh() { foreach (var link in Links) link.Refresh(); }

        internal virtual ToolStripItem CreateStrip(BarItemLink link)
        {
            var strip = new ToolStripMenuItem();
            strip.Click += (s, e) => PerformClick(link);
            return strip;
        }

        /// <summary>Raises ItemClick on the item, then on its manager (or that of the menu the link is in).</summary>
        internal void PerformClick(BarItemLink link)
        {
            var e = new ItemClickEventArgs(this, link);
            ItemClick?.Invoke(this, e);
            (Manager ?? (link?.LinkedObject as ILinksOwner)?.Manager)?.OnItemClick(e);
        }
    }

    public class BarButtonItem : BarItem
    {
    }

    public class BarStaticItem : BarItem
    {
        internal override ToolStripItem CreateStrip(BarItemLink link) => new ToolStripLabel();
    }

    /// <summary>
    /// Shown as one plain menu item that raises ItemClick, whereas DevExpress's BarListItem shows a
    /// list of entries in its menu.
    /// </summary>
    public class BarListItem : BarItem { }

    /// <summary>
    /// Likewise only a plain menu item here, where DevExpress lists the form's toolbars so they can
    /// be shown or hidden.
    /// </summary>
    public class BarToolbarsListItem : BarItem { }

    /// <summary>An item that opens a menu of its own links.</summary>
    public class BarSubItem : BarItem, ILinksOwner
    {
        readonly ToolStripDropDownMenu menu = new ToolStripDropDownMenu();

        public BarSubItem()
        {
            ItemLinks = new BarItemLinkCollection(this, () => menu.Items);
            LinksPersistInfo = new LinksInfo(ItemLinks);
        }

        public BarItemLinkCollection ItemLinks { get; }
        public LinksInfo LinksPersistInfo { get; }
        public MenuAppearance MenuAppearance { get; } = new MenuAppearance();
        BarItemLinkCollection ILinksOwner.Links => ItemLinks;

        public event EventHandler Popup;

        public BarItemLink AddItem(BarItem item) => ItemLinks.Add(item, false);

        internal override ToolStripItem CreateStrip(BarItemLink link)
        {
            var strip = new ToolStripMenuItem { DropDown = menu };
            strip.DropDownOpening += (s, e) => Popup?.Invoke(this, EventArgs.Empty);
            return strip;
        }
    }

    public class BarLinkContainerItem : BarSubItem { }

    /// <summary>
    /// Stored only: no bar in this stub is drawn with a drag border, spans the whole row by this
    /// setting, or offers quick customization as DevExpress bars do.
    /// </summary>
    public class BarOptions
    {
        public bool AllowQuickCustomization { get; set; }
        public bool DrawDragBorder { get; set; }
        public bool UseWholeRow { get; set; }
    }

    /// <summary>A tool bar (a MenuStrip for the main menu) placed in the manager's dock control of its side.</summary>
    public class Bar : Component, ILinksOwner
    {
        ToolStrip strip;

        public Bar() { LinksPersistInfo = new LinksInfo(ItemLinks = new BarItemLinkCollection(this, () => strip?.Items)); }

        public BarManager Manager { get; internal set; }
        public BarItemLinkCollection ItemLinks { get; }
        public LinksInfo LinksPersistInfo { get; }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public BarOptions OptionsBar { get; } = new BarOptions();
        public string BarName { get; set; }
        public string Text { get; set; }
        public int DockCol { get; set; }
        public int DockRow { get; set; }
        public BarDockStyle DockStyle { get; set; } = BarDockStyle.Top;
        BarItemLinkCollection ILinksOwner.Links => ItemLinks;

        /// <summary>Makes the strip and puts it in the dock control of its side, or on the form.</summary>
        internal void Show()
        {
            if (strip != null || Manager?.Form == null) return;
            strip = Manager.MainMenu == this ? new MenuStrip() : new ToolStrip { GripStyle = ToolStripGripStyle.Hidden };
            if (!Appearance.BackColor.IsEmpty) strip.BackColor = Appearance.BackColor;
            if (Appearance.Font != null) strip.Font = Appearance.Font;
            ItemLinks.Rebuild();
            // Standalone and None dock styles fall to the top side here, while DevExpress puts a
            // standalone bar in its StandaloneBarDockControl.
            var side = DockStyle == BarDockStyle.Bottom ? System.Windows.Forms.DockStyle.Bottom : DockStyle == BarDockStyle.Left ? System.Windows.Forms.DockStyle.Left
                : DockStyle == BarDockStyle.Right ? System.Windows.Forms.DockStyle.Right : System.Windows.Forms.DockStyle.Top;
            // DockRow and DockCol are not read: each bar of a side goes into the first dock
            // control of that side with Dock set to Fill, so several bars share one host whose
            // size follows the last strip added, unlike DevExpress, which lays bars out in rows
            // and columns by these values.
            var host = Manager.DockControls.FirstOrDefault(d => d.Dock == side);
            if (host != null)
            {
                strip.Dock = System.Windows.Forms.DockStyle.Fill;
                host.Controls.Add(strip);
                if (side == System.Windows.Forms.DockStyle.Top || side == System.Windows.Forms.DockStyle.Bottom) host.Height = strip.PreferredSize.Height;
                else host.Width = strip.PreferredSize.Width;
            }
            else
            {
                strip.Dock = side;
                Manager.Form.Controls.Add(strip);
            }
        }
    }

    public class Bars : List<Bar>
    {
        readonly BarManager manager;
        internal Bars(BarManager manager) { this.manager = manager; }

        public void AddRange(Bar[] bars)
        {
            foreach (var bar in bars) { bar.Manager = manager; Add(bar); }
            manager.ShowBars();
        }
    }

    public class BarItems : List<BarItem>
    {
        readonly BarManager manager;
        internal BarItems(BarManager manager) { this.manager = manager; }

        public new void Add(BarItem item) { item.Manager = manager; base.Add(item); }
        public void AddRange(BarItem[] items) { foreach (var item in items) Add(item); }
    }

    /// <summary>The area at one side of the form where bars are placed.</summary>
    public class BarDockControl : Panel
    {
        public AppearanceObject Appearance { get; } = new AppearanceObject();
    }

    public class StandaloneBarDockControl : BarDockControl { }

    public class BarDockControls : List<BarDockControl> { }

    /// <summary>Holds the bars and items of a form and raises ItemClick for a click on any of its items.</summary>
    public class BarManager : Component, ISupportInitialize
    {
        Control form;
        bool initializing;

        public BarManager() { Bars = new Bars(this); Items = new BarItems(this); }
        public BarManager(IContainer container) : this() { container?.Add(this); }

        public Bars Bars { get; }
        public BarItems Items { get; }
        public BarDockControls DockControls { get; } = new BarDockControls();
        public RepositoryItemCollection RepositoryItems { get; } = new RepositoryItemCollection();
        public object Images { get; set; }
        /// <summary>
        /// Kept only: items take their images from Images alone and never from this collection,
        /// unlike DevExpress, which uses it for large glyphs.
        /// </summary>
        public object LargeImages { get; set; }
        public Bar MainMenu { get; set; }
        public int MaxItemId { get; set; }

        public Control Form
        {
            get { return form; }
            set { form = value; ShowBars(); }
        }

        public event ItemClickEventHandler ItemClick;

        internal void OnItemClick(ItemClickEventArgs e) { ItemClick?.Invoke(this, e); }

        internal void ShowBars()
        {
            if (initializing || form == null) return;
            foreach (var bar in Bars) bar.Show();
        }

        public void BeginInit() { initializing = true; }
        public void EndInit() { initializing = false; ShowBars(); }
    }

    /// <summary>A menu of item links shown as a context menu.</summary>
    public class PopupMenu : Component, ILinksOwner, ISupportInitialize
    {
        readonly ContextMenuStrip menu = new ContextMenuStrip();

        public PopupMenu()
        {
            ItemLinks = new BarItemLinkCollection(this, () => menu.Items);
            LinksPersistInfo = new LinksInfo(ItemLinks);
            menu.Opening += (s, e) =>
            {
                var args = new CancelEventArgs();
                BeforePopup?.Invoke(this, args);
                e.Cancel = args.Cancel;
                if (!e.Cancel) Popup?.Invoke(this, EventArgs.Empty);
            };
        }

        public PopupMenu(IContainer container) : this() { container?.Add(this); }

        public string Name { get; set; }
        public BarManager Manager { get; set; }
        public BarItemLinkCollection ItemLinks { get; }
        public LinksInfo LinksPersistInfo { get; }
        BarItemLinkCollection ILinksOwner.Links => ItemLinks;

        public event CancelEventHandler BeforePopup;
        public event EventHandler Popup;

        public BarItemLink AddItem(BarItem item) => ItemLinks.Add(item, false);
        public void ClearLinks() { ItemLinks.Clear(); }

        /// <summary>Shows the menu at a point on the screen.</summary>
        public void ShowPopup(Point screenPoint) { menu.Show(screenPoint); }
        /// <summary>
        /// The manager argument is ignored and the menu just opens at the point, so a click reaches
        /// the item's own manager or else this menu's, whereas DevExpress shows the menu through
        /// the manager given.
        /// </summary>
        public void ShowPopup(BarManager manager, Point screenPoint) { ShowPopup(screenPoint); }

        public void BeginInit() { }
        public void EndInit() { }
    }
}
