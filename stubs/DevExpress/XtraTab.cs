// Stand-in for DevExpress.XtraTab: the tab control as a System.Windows.Forms.TabControl and its pages as TabPages.
using System;
using System.Windows.Forms;
using DevExpress.LookAndFeel;
using DevExpress.Utils;
using DevExpress.XtraEditors.Controls;

namespace DevExpress.XtraTab
{
    /// <summary>
    /// Tab pages and a tab control built on the Windows Forms TabControl. A hidden page is taken
    /// out of its control's pages with its index kept to put it back, and SelectedPageChanged
    /// carries the page last deselected and the one now selected.
    /// </summary>
    public class TabPageChangedEventArgs : EventArgs
    {
        public TabPageChangedEventArgs(XtraTabPage prevPage, XtraTabPage page) { PrevPage = prevPage; Page = page; }
        public XtraTabPage PrevPage { get; }
        public XtraTabPage Page { get; }
    }

    public delegate void TabPageChangedEventHandler(object sender, TabPageChangedEventArgs e);

    public class PageAppearance
    {
        public AppearanceObject Header { get; } = new AppearanceObject();
        public AppearanceObject HeaderActive { get; } = new AppearanceObject();
        public AppearanceObject HeaderDisabled { get; } = new AppearanceObject();
        public AppearanceObject HeaderHotTracked { get; } = new AppearanceObject();
        public AppearanceObject PageClient { get; } = new AppearanceObject();
    }

    public class XtraTabPage : TabPage
    {
        public PageAppearance Appearance { get; } = new PageAppearance();
        public bool AlwaysScrollActiveControlIntoView { get; set; }

        /// <summary>A page that is not visible is taken off its tab control and put back in its place when shown again.</summary>
        public bool PageVisible
        {
            get { return !hidden; }
            set
            {
                if (value == !hidden) return;
                hidden = !value;
                var tabs = owner ?? Parent as XtraTabControl;
                if (tabs == null) return;
                owner = tabs;
                // DevExpress keeps hidden pages in TabPages; here hiding removes the page, so
                // counts and indexes shift while it is hidden.
                if (hidden) { place = tabs.TabPages.IndexOf(this); tabs.TabPages.Remove(this); }
                else tabs.TabPages.Insert(Math.Min(place, tabs.TabPages.Count), this);
            }
        }

        bool hidden;
        int place;
        XtraTabControl owner;
    }

    public class XtraTabControl : TabControl, System.ComponentModel.ISupportInitialize
    {
        XtraTabPage previous;
        bool showTabHeader = true;

        public XtraTabControl()
        {
            Appearance = new AppearanceObject(this);
        }

        public new AppearanceObject Appearance { get; }
        public PageAppearance AppearancePage { get; } = new PageAppearance();
        public BorderStyles BorderStyle { get; set; }
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();

        public XtraTabPage SelectedTabPage
        {
            get { return SelectedTab as XtraTabPage; }
            set { SelectedTab = value; }
        }

        public int SelectedTabPageIndex
        {
            get { return SelectedIndex; }
            set { SelectedIndex = value; }
        }

        /// <summary>False hides the row of tabs, leaving the selected page's content.</summary>
        public DefaultBoolean ShowTabHeader
        {
            get { return showTabHeader ? DefaultBoolean.True : DefaultBoolean.False; }
            set
            {
                showTabHeader = value != DefaultBoolean.False;
                ApplyTabHeader();
            }
        }

        void ApplyTabHeader()
        {
            if (showTabHeader) { SizeMode = TabSizeMode.Normal; ItemSize = new System.Drawing.Size(0, 18); }
            else { SizeMode = TabSizeMode.Fixed; ItemSize = new System.Drawing.Size(0, 1); }
        }

        public event TabPageChangedEventHandler SelectedPageChanged;

        protected override void OnDeselected(TabControlEventArgs e)
        {
            base.OnDeselected(e);
            previous = e.TabPage as XtraTabPage;
        }

        protected override void OnSelectedIndexChanged(EventArgs e)
        {
            base.OnSelectedIndexChanged(e);
            var now = SelectedTabPage;
            SelectedPageChanged?.Invoke(this, new TabPageChangedEventArgs(previous, now));
            previous = now;
        }

        public void BeginInit() { }
        public void EndInit() { }
    }
}
