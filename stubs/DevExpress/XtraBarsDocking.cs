// Stand-in for DevExpress.XtraBars.Docking: dock panels as captioned Panels docked to their side of the manager's form,
// inside its bars and beside the control that fills the rest.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.Utils;

namespace DevExpress.XtraBars.Docking
{
    public enum DockingStyle { Float, Top, Bottom, Left, Right, Fill }
    public enum DockVisibility { Visible, Hidden, AutoHide }

    public class DockPanelOptions
    {
        public bool ShowCloseButton { get; set; } = true;
        public bool AllowDockFill { get; set; } = true;
        public bool AllowDockTop { get; set; } = true;
    }

    /// <summary>The client area of a dock panel.</summary>
    public class ControlContainer : Panel
    {
        public ControlContainer() { base.Dock = DockStyle.Fill; }
    }

    /// <summary>A Panel with its caption on top, docked to a side of the form.</summary>
    public class DockPanel : Panel
    {
        readonly Label caption = new Label { Dock = DockStyle.Top, Height = 20, TextAlign = ContentAlignment.MiddleLeft, BackColor = SystemColors.ActiveCaption, ForeColor = SystemColors.ActiveCaptionText };
        DockingStyle dock = DockingStyle.Left;
        DockVisibility visibility;

        public DockPanel()
        {
            Controls.Add(caption);
            Appearance = new AppearanceObject(this);
            base.Dock = DockStyle.Left;
        }

        public AppearanceObject Appearance { get; }
        public DockPanelOptions Options { get; } = new DockPanelOptions();
        public Guid ID { get; set; }
        public Size OriginalSize { get; set; }
        public Size FloatSize { get; set; }
        public bool FloatVertical { get; set; }
        public DockingStyle SavedDock { get; set; }
        public int SavedIndex { get; set; }

        public new DockingStyle Dock
        {
            get { return dock; }
            set
            {
                dock = value;
                base.Dock = value == DockingStyle.Top ? DockStyle.Top : value == DockingStyle.Bottom ? DockStyle.Bottom : value == DockingStyle.Right ? DockStyle.Right
                    : value == DockingStyle.Fill ? DockStyle.Fill : value == DockingStyle.Float ? DockStyle.None : DockStyle.Left;
            }
        }

        /// <summary>Hidden panels are not shown; visible and auto-hidden panels are.</summary>
        public DockVisibility Visibility
        {
            get { return visibility; }
            set { visibility = value; Visible = value != DockVisibility.Hidden; }
        }

        protected override void OnTextChanged(EventArgs e)
        {
            base.OnTextChanged(e);
            caption.Text = Text;
        }

        protected override void OnControlAdded(ControlEventArgs e)
        {
            base.OnControlAdded(e);
            if (e.Control != caption) e.Control.BringToFront();
        }
    }

    public class DockPanelCollection : List<DockPanel>
    {
        readonly DockManager manager;
        internal DockPanelCollection(DockManager manager) { this.manager = manager; }

        public void AddRange(DockPanel[] panels) { foreach (var p in panels) { Add(p); manager.AddPanel(p); } }
    }

    public class TopZIndexControlCollection : List<string>
    {
        public void AddRange(string[] names) { base.AddRange(names); }
    }

    /// <summary>Puts its panels on its form, docked inside the bars and outside the control that fills the rest.</summary>
    public class DockManager : Component, ISupportInitialize
    {
        readonly List<DockPanel> panels = new List<DockPanel>();
        ContainerControl form;

        public DockManager() { HiddenPanels = new DockPanelCollection(this); }
        public DockManager(IContainer container) : this() { container?.Add(this); }

        public DockPanelCollection HiddenPanels { get; }
        public TopZIndexControlCollection TopZIndexControls { get; } = new TopZIndexControlCollection();

        public ContainerControl Form
        {
            get { return form; }
            set
            {
                form = value;
                if (value == null) return;
                foreach (var p in panels) value.Controls.Add(p);
                value.HandleCreated += (s, e) => Arrange();
            }
        }

        internal void AddPanel(DockPanel panel)
        {
            if (panels.Contains(panel)) return;
            panels.Add(panel);
            form?.Controls.Add(panel);
        }

        /// <summary>Sets the panels just behind the filling control, so they dock after the bars and before it.</summary>
        void Arrange()
        {
            foreach (Control c in form.Controls)
            {
                if (c.Dock != DockStyle.Fill || c is DockPanel) continue;
                foreach (var p in panels) form.Controls.SetChildIndex(p, form.Controls.GetChildIndex(c) + 1);
                return;
            }
        }

        public void BeginInit() { }
        public void EndInit() { }
    }
}
